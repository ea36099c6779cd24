Partial Class frmImageProperties
	Inherits DevExpress.XtraEditors.XtraForm

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImageProperties))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnPrevious = New DevExpress.XtraEditors.SimpleButton
        Me.btnNext = New DevExpress.XtraEditors.SimpleButton
        Me.ctlImagePreview = New Atalasoft.Imaging.WinControls.WorkspaceViewer
        Me.btnApply = New DevExpress.XtraEditors.SimpleButton
        Me.btnHelp = New DevExpress.XtraEditors.SimpleButton
        Me.CancelButton_Renamed = New DevExpress.XtraEditors.SimpleButton
        Me.OKButton = New DevExpress.XtraEditors.SimpleButton
        Me.ctlImageTimer = New System.Windows.Forms.Timer(Me.components)
        Me.lblImageNumber = New System.Windows.Forms.Label
        Me.lblImageName = New System.Windows.Forms.Label
        Me.lblComments = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.btnLiberty = New DevExpress.XtraEditors.SimpleButton
        Me.layoutData = New DevExpress.XtraLayout.LayoutControl
        Me.htmlAllData = New System.Windows.Forms.WebBrowser
        Me.lblHue = New DevExpress.XtraEditors.TextEdit
        Me.lblEXIFArtist = New DevExpress.XtraEditors.TextEdit
        Me.lblEXIFCopyright = New DevExpress.XtraEditors.TextEdit
        Me.lblEXIFDescription = New DevExpress.XtraEditors.TextEdit
        Me.btnLoadIPTC = New DevExpress.XtraEditors.SimpleButton
        Me.btnIPTCCopy = New DevExpress.XtraEditors.SimpleButton
        Me.btnSaveIPTC = New DevExpress.XtraEditors.SimpleButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.CtlIPTCEdit = New DigitalPro.ctlIPTCEditor
        Me.txtHighISONR = New DevExpress.XtraEditors.TextEdit
        Me.txtVRInfo = New DevExpress.XtraEditors.TextEdit
        Me.btnFlashInfo = New DevExpress.XtraEditors.SimpleButton
        Me.txtFComp = New DevExpress.XtraEditors.TextEdit
        Me.txtDLight = New DevExpress.XtraEditors.TextEdit
        Me.lblOrigDate = New DevExpress.XtraEditors.TextEdit
        Me.lblWidth = New DevExpress.XtraEditors.TextEdit
        Me.lblShutterSpeed = New DevExpress.XtraEditors.TextEdit
        Me.lblFocalLength = New DevExpress.XtraEditors.TextEdit
        Me.lblFlash = New DevExpress.XtraEditors.TextEdit
        Me.btnICCProfile = New DevExpress.XtraEditors.SimpleButton
        Me.lblColor = New DevExpress.XtraEditors.TextEdit
        Me.lblEDiff = New DevExpress.XtraEditors.TextEdit
        Me.lblAperture = New DevExpress.XtraEditors.TextEdit
        Me.lblMeteringMode = New DevExpress.XtraEditors.TextEdit
        Me.lblExposureComp = New DevExpress.XtraEditors.TextEdit
        Me.lblWB = New DevExpress.XtraEditors.TextEdit
        Me.lblTone = New DevExpress.XtraEditors.TextEdit
        Me.lblOwner = New DevExpress.XtraEditors.TextEdit
        Me.lblDistance = New DevExpress.XtraEditors.TextEdit
        Me.lblCamera = New DevExpress.XtraEditors.TextEdit
        Me.lblLensInfo = New DevExpress.XtraEditors.TextEdit
        Me.lblSerialNumber = New DevExpress.XtraEditors.TextEdit
        Me.lblSharpening = New DevExpress.XtraEditors.TextEdit
        Me.lblAFSensor = New DevExpress.XtraEditors.TextEdit
        Me.btnCF = New DevExpress.XtraEditors.SimpleButton
        Me.lblQuality = New DevExpress.XtraEditors.TextEdit
        Me.lblISO = New DevExpress.XtraEditors.TextEdit
        Me.lblFocusMode = New DevExpress.XtraEditors.TextEdit
        Me.lblNR = New DevExpress.XtraEditors.TextEdit
        Me.lblDPI = New DevExpress.XtraEditors.TextEdit
        Me.lblFullPath = New DevExpress.XtraEditors.TextEdit
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl
        Me.lblSatelites = New DevExpress.XtraEditors.TextEdit
        Me.lblDatum = New DevExpress.XtraEditors.TextEdit
        Me._lblComments_24 = New System.Windows.Forms.Label
        Me.gridHistoryControl = New DevExpress.XtraGrid.GridControl
        Me.GridHistory = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.txtGPSDirectionRef = New DevExpress.XtraEditors.TextEdit
        Me.txtGPSDirection = New DevExpress.XtraEditors.TextEdit
        Me.lblLatitude = New DevExpress.XtraEditors.TextEdit
        Me.btnGPSMapIt = New DevExpress.XtraEditors.SimpleButton
        Me.lblLongitude = New DevExpress.XtraEditors.TextEdit
        Me.lblAltitude = New DevExpress.XtraEditors.TextEdit
        Me.LayoutControlItem6 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem14 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem41 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup
        Me.tabgroupImageData = New DevExpress.XtraLayout.TabbedControlGroup
        Me.LayoutControlGroup3 = New DevExpress.XtraLayout.LayoutControlGroup
        Me.LayoutControlGroup6 = New DevExpress.XtraLayout.LayoutControlGroup
        Me.LayoutControlItem44 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlGroup7 = New DevExpress.XtraLayout.LayoutControlGroup
        Me.LayoutControlItem36 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem38 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem37 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem65 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlGroup2 = New DevExpress.XtraLayout.LayoutControlGroup
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem5 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem7 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem8 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem9 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem18 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem19 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem20 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem21 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem22 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem24 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem25 = New DevExpress.XtraLayout.LayoutControlItem
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem
        Me.LayoutControlItem12 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem39 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem27 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem15 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem17 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem26 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem10 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem30 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem16 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem28 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem13 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem46 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem47 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem48 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem50 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem23 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem29 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem11 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem49 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlGroup4 = New DevExpress.XtraLayout.LayoutControlGroup
        Me.LayoutControlItem31 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem35 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem33 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem34 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem40 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem42 = New DevExpress.XtraLayout.LayoutControlItem
        Me.EmptySpaceItem2 = New DevExpress.XtraLayout.EmptySpaceItem
        Me.LayoutControlItem43 = New DevExpress.XtraLayout.LayoutControlItem
        Me.EmptySpaceItem3 = New DevExpress.XtraLayout.EmptySpaceItem
        Me.LayoutControlItem32 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem45 = New DevExpress.XtraLayout.LayoutControlItem
        Me.groupHistory = New DevExpress.XtraLayout.LayoutControlGroup
        Me.itemHistoryGrid = New DevExpress.XtraLayout.LayoutControlItem
        Me.groupAllData = New DevExpress.XtraLayout.LayoutControlGroup
        Me.LayoutControlItem51 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem53 = New DevExpress.XtraLayout.LayoutControlItem
        Me.TreeListColumn1 = New DevExpress.XtraTreeList.Columns.TreeListColumn
        Me.TreeListColumn2 = New DevExpress.XtraTreeList.Columns.TreeListColumn
        Me.PopupMenu1 = New DevExpress.XtraBars.PopupMenu(Me.components)
        CType(Me.lblComments, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.layoutData.SuspendLayout()
        CType(Me.lblHue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblEXIFArtist.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblEXIFCopyright.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblEXIFDescription.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHighISONR.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVRInfo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFComp.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDLight.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblOrigDate.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblWidth.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblShutterSpeed.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblFocalLength.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblFlash.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblColor.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblEDiff.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblAperture.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblMeteringMode.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblExposureComp.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblWB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTone.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblOwner.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblDistance.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblCamera.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblLensInfo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSerialNumber.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSharpening.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblAFSensor.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblQuality.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblISO.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblFocusMode.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblNR.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblDPI.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblFullPath.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSatelites.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblDatum.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridHistoryControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridHistory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtGPSDirectionRef.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtGPSDirection.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblLatitude.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblLongitude.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblAltitude.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem41, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tabgroupImageData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem44, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem36, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem38, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem37, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem65, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem18, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem19, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem20, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem21, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem22, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem24, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem25, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem39, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem27, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem17, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem26, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem30, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem28, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem46, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem47, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem48, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem50, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem23, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem29, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem49, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem31, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem35, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem33, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem34, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem40, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem42, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem43, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem32, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem45, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.groupHistory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.itemHistoryGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.groupAllData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem51, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem53, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupMenu1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnPrevious
        '
        Me.btnPrevious.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPrevious.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnPrevious.Appearance.Options.UseFont = True
        Me.btnPrevious.Appearance.Options.UseForeColor = True
        Me.btnPrevious.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnPrevious.Image = CType(resources.GetObject("btnPrevious.Image"), System.Drawing.Image)
        Me.btnPrevious.Location = New System.Drawing.Point(739, 29)
        Me.btnPrevious.Name = "btnPrevious"
        Me.btnPrevious.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnPrevious.Size = New System.Drawing.Size(34, 34)
        Me.btnPrevious.TabIndex = 62
        Me.ToolTip1.SetToolTip(Me.btnPrevious, "Show previous image")
        '
        'btnNext
        '
        Me.btnNext.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNext.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnNext.Appearance.Options.UseFont = True
        Me.btnNext.Appearance.Options.UseForeColor = True
        Me.btnNext.CausesValidation = False
        Me.btnNext.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnNext.Image = CType(resources.GetObject("btnNext.Image"), System.Drawing.Image)
        Me.btnNext.Location = New System.Drawing.Point(790, 29)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnNext.Size = New System.Drawing.Size(36, 33)
        Me.btnNext.TabIndex = 61
        Me.ToolTip1.SetToolTip(Me.btnNext, "Show next image")
        '
        'ctlImagePreview
        '
        Me.ctlImagePreview.ActiveMouseButton = System.Windows.Forms.MouseButtons.None
        Me.ctlImagePreview.AntialiasDisplay = CType(1, Atalasoft.Imaging.WinControls.AntialiasDisplayMode)
        Me.ctlImagePreview.AutoZoom = CType(1, Atalasoft.Imaging.WinControls.AutoZoomMode)
        Me.ctlImagePreview.Centered = True
        Me.ctlImagePreview.DisplayProfile = Nothing
        Me.ctlImagePreview.Location = New System.Drawing.Point(717, 68)
        Me.ctlImagePreview.Magnifier.ActiveMouseButton = System.Windows.Forms.MouseButtons.None
        Me.ctlImagePreview.Magnifier.BackColor = System.Drawing.Color.White
        Me.ctlImagePreview.Magnifier.BorderColor = System.Drawing.Color.Black
        Me.ctlImagePreview.Magnifier.Size = New System.Drawing.Size(100, 100)
        Me.ctlImagePreview.Name = "ctlImagePreview"
        Me.ctlImagePreview.OutputProfile = Nothing
        Me.ctlImagePreview.ResolutionScaleMode = CType(0, Atalasoft.Imaging.WinControls.ResolutionScaleMode)
        Me.ctlImagePreview.ScrollBarStyle = CType(1, Atalasoft.Imaging.WinControls.ScrollBarVisibility)
        Me.ctlImagePreview.Selection = Nothing
        Me.ctlImagePreview.Size = New System.Drawing.Size(140, 134)
        Me.ctlImagePreview.TabIndex = 71
        Me.ctlImagePreview.TabStop = False
        Me.ctlImagePreview.Text = "Image Preview"
        Me.ToolTip1.SetToolTip(Me.ctlImagePreview, "Image Preview")
        '
        'btnApply
        '
        Me.btnApply.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnApply.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnApply.Appearance.Options.UseFont = True
        Me.btnApply.Appearance.Options.UseForeColor = True
        Me.btnApply.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnApply.Location = New System.Drawing.Point(739, 321)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnApply.Size = New System.Drawing.Size(93, 33)
        Me.btnApply.TabIndex = 69
        Me.btnApply.Text = "Apply"
        '
        'btnHelp
        '
        Me.btnHelp.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHelp.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnHelp.Appearance.Options.UseFont = True
        Me.btnHelp.Appearance.Options.UseForeColor = True
        Me.btnHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnHelp.Location = New System.Drawing.Point(739, 419)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnHelp.Size = New System.Drawing.Size(93, 31)
        Me.btnHelp.TabIndex = 68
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
        Me.CancelButton_Renamed.Location = New System.Drawing.Point(739, 373)
        Me.CancelButton_Renamed.Name = "CancelButton_Renamed"
        Me.CancelButton_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CancelButton_Renamed.Size = New System.Drawing.Size(93, 32)
        Me.CancelButton_Renamed.TabIndex = 1
        Me.CancelButton_Renamed.Text = "Cancel"
        '
        'OKButton
        '
        Me.OKButton.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OKButton.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OKButton.Appearance.Options.UseFont = True
        Me.OKButton.Appearance.Options.UseForeColor = True
        Me.OKButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.OKButton.Location = New System.Drawing.Point(739, 282)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OKButton.Size = New System.Drawing.Size(92, 30)
        Me.OKButton.TabIndex = 0
        Me.OKButton.Text = "OK"
        '
        'ctlImageTimer
        '
        Me.ctlImageTimer.Interval = 1
        '
        'lblImageNumber
        '
        Me.lblImageNumber.BackColor = System.Drawing.Color.Transparent
        Me.lblImageNumber.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblImageNumber.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImageNumber.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblImageNumber.Location = New System.Drawing.Point(719, 250)
        Me.lblImageNumber.Name = "lblImageNumber"
        Me.lblImageNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblImageNumber.Size = New System.Drawing.Size(127, 20)
        Me.lblImageNumber.TabIndex = 67
        Me.lblImageNumber.Text = "Image Number"
        Me.lblImageNumber.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblImageName
        '
        Me.lblImageName.BackColor = System.Drawing.Color.Transparent
        Me.lblImageName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblImageName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImageName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblImageName.Location = New System.Drawing.Point(719, 211)
        Me.lblImageName.Name = "lblImageName"
        Me.lblImageName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblImageName.Size = New System.Drawing.Size(140, 26)
        Me.lblImageName.TabIndex = 3
        Me.lblImageName.Text = "Properties for image named ..."
        Me.lblImageName.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'btnLiberty
        '
        Me.btnLiberty.Appearance.Font = New System.Drawing.Font("Tahoma", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLiberty.Appearance.Options.UseFont = True
        Me.btnLiberty.Location = New System.Drawing.Point(39, 4)
        Me.btnLiberty.Name = "btnLiberty"
        Me.btnLiberty.Size = New System.Drawing.Size(423, 20)
        Me.btnLiberty.StyleController = Me.layoutData
        Me.btnLiberty.TabIndex = 82
        Me.btnLiberty.Text = "Publish into Liberty"
        '
        'layoutData
        '
        Me.layoutData.Controls.Add(Me.htmlAllData)
        Me.layoutData.Controls.Add(Me.lblHue)
        Me.layoutData.Controls.Add(Me.btnLiberty)
        Me.layoutData.Controls.Add(Me.lblEXIFArtist)
        Me.layoutData.Controls.Add(Me.lblEXIFCopyright)
        Me.layoutData.Controls.Add(Me.lblEXIFDescription)
        Me.layoutData.Controls.Add(Me.btnLoadIPTC)
        Me.layoutData.Controls.Add(Me.btnIPTCCopy)
        Me.layoutData.Controls.Add(Me.btnSaveIPTC)
        Me.layoutData.Controls.Add(Me.Label1)
        Me.layoutData.Controls.Add(Me.CtlIPTCEdit)
        Me.layoutData.Controls.Add(Me.txtHighISONR)
        Me.layoutData.Controls.Add(Me.txtVRInfo)
        Me.layoutData.Controls.Add(Me.btnFlashInfo)
        Me.layoutData.Controls.Add(Me.txtFComp)
        Me.layoutData.Controls.Add(Me.txtDLight)
        Me.layoutData.Controls.Add(Me.lblOrigDate)
        Me.layoutData.Controls.Add(Me.lblWidth)
        Me.layoutData.Controls.Add(Me.lblShutterSpeed)
        Me.layoutData.Controls.Add(Me.lblFocalLength)
        Me.layoutData.Controls.Add(Me.lblFlash)
        Me.layoutData.Controls.Add(Me.btnICCProfile)
        Me.layoutData.Controls.Add(Me.lblColor)
        Me.layoutData.Controls.Add(Me.lblEDiff)
        Me.layoutData.Controls.Add(Me.lblAperture)
        Me.layoutData.Controls.Add(Me.lblMeteringMode)
        Me.layoutData.Controls.Add(Me.lblExposureComp)
        Me.layoutData.Controls.Add(Me.lblWB)
        Me.layoutData.Controls.Add(Me.lblTone)
        Me.layoutData.Controls.Add(Me.lblOwner)
        Me.layoutData.Controls.Add(Me.lblDistance)
        Me.layoutData.Controls.Add(Me.lblCamera)
        Me.layoutData.Controls.Add(Me.lblLensInfo)
        Me.layoutData.Controls.Add(Me.lblSerialNumber)
        Me.layoutData.Controls.Add(Me.lblSharpening)
        Me.layoutData.Controls.Add(Me.lblAFSensor)
        Me.layoutData.Controls.Add(Me.btnCF)
        Me.layoutData.Controls.Add(Me.lblQuality)
        Me.layoutData.Controls.Add(Me.lblISO)
        Me.layoutData.Controls.Add(Me.lblFocusMode)
        Me.layoutData.Controls.Add(Me.lblNR)
        Me.layoutData.Controls.Add(Me.lblDPI)
        Me.layoutData.Controls.Add(Me.lblFullPath)
        Me.layoutData.Controls.Add(Me.LabelControl1)
        Me.layoutData.Controls.Add(Me.lblSatelites)
        Me.layoutData.Controls.Add(Me.lblDatum)
        Me.layoutData.Controls.Add(Me._lblComments_24)
        Me.layoutData.Controls.Add(Me.gridHistoryControl)
        Me.layoutData.Controls.Add(Me.txtGPSDirectionRef)
        Me.layoutData.Controls.Add(Me.txtGPSDirection)
        Me.layoutData.Controls.Add(Me.lblLatitude)
        Me.layoutData.Controls.Add(Me.btnGPSMapIt)
        Me.layoutData.Controls.Add(Me.lblLongitude)
        Me.layoutData.Controls.Add(Me.lblAltitude)
        Me.layoutData.HiddenItems.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem6, Me.LayoutControlItem1, Me.LayoutControlItem2, Me.LayoutControlItem14, Me.LayoutControlItem41})
        Me.layoutData.Location = New System.Drawing.Point(8, 8)
        Me.layoutData.Name = "layoutData"
        Me.layoutData.OptionsItemText.TextAlignMode = DevExpress.XtraLayout.TextAlignMode.AutoSize
        Me.layoutData.Root = Me.LayoutControlGroup1
        Me.layoutData.Size = New System.Drawing.Size(703, 464)
        Me.layoutData.TabIndex = 73
        Me.layoutData.Text = "LayoutControl1"
        '
        'htmlAllData
        '
        Me.htmlAllData.AllowWebBrowserDrop = False
        Me.htmlAllData.Location = New System.Drawing.Point(24, 44)
        Me.htmlAllData.MinimumSize = New System.Drawing.Size(20, 20)
        Me.htmlAllData.Name = "htmlAllData"
        Me.htmlAllData.Size = New System.Drawing.Size(655, 379)
        Me.htmlAllData.TabIndex = 177
        '
        'lblHue
        '
        Me.lblHue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblHue.EditValue = "Hue"
        Me.lblHue.Location = New System.Drawing.Point(27, 4)
        Me.lblHue.Name = "lblHue"
        Me.lblHue.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblHue.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHue.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblHue.Properties.Appearance.Options.UseBackColor = True
        Me.lblHue.Properties.Appearance.Options.UseFont = True
        Me.lblHue.Properties.Appearance.Options.UseForeColor = True
        Me.lblHue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblHue.Size = New System.Drawing.Size(85, 21)
        Me.lblHue.StyleController = Me.layoutData
        Me.lblHue.TabIndex = 134
        '
        'lblEXIFArtist
        '
        Me.lblEXIFArtist.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblEXIFArtist.EditValue = "EXIF Artist"
        Me.lblEXIFArtist.Location = New System.Drawing.Point(33, 4)
        Me.lblEXIFArtist.Name = "lblEXIFArtist"
        Me.lblEXIFArtist.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblEXIFArtist.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEXIFArtist.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEXIFArtist.Properties.Appearance.Options.UseBackColor = True
        Me.lblEXIFArtist.Properties.Appearance.Options.UseFont = True
        Me.lblEXIFArtist.Properties.Appearance.Options.UseForeColor = True
        Me.lblEXIFArtist.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEXIFArtist.Size = New System.Drawing.Size(434, 21)
        Me.lblEXIFArtist.StyleController = Me.layoutData
        Me.lblEXIFArtist.TabIndex = 124
        '
        'lblEXIFCopyright
        '
        Me.lblEXIFCopyright.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblEXIFCopyright.EditValue = "EXIF Copyright"
        Me.lblEXIFCopyright.Location = New System.Drawing.Point(72, 4)
        Me.lblEXIFCopyright.Name = "lblEXIFCopyright"
        Me.lblEXIFCopyright.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblEXIFCopyright.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEXIFCopyright.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEXIFCopyright.Properties.Appearance.Options.UseBackColor = True
        Me.lblEXIFCopyright.Properties.Appearance.Options.UseFont = True
        Me.lblEXIFCopyright.Properties.Appearance.Options.UseForeColor = True
        Me.lblEXIFCopyright.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEXIFCopyright.Size = New System.Drawing.Size(395, 21)
        Me.lblEXIFCopyright.StyleController = Me.layoutData
        Me.lblEXIFCopyright.TabIndex = 125
        '
        'lblEXIFDescription
        '
        Me.lblEXIFDescription.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblEXIFDescription.EditValue = "EXIF Description"
        Me.lblEXIFDescription.Location = New System.Drawing.Point(56, 4)
        Me.lblEXIFDescription.Name = "lblEXIFDescription"
        Me.lblEXIFDescription.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblEXIFDescription.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEXIFDescription.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEXIFDescription.Properties.Appearance.Options.UseBackColor = True
        Me.lblEXIFDescription.Properties.Appearance.Options.UseFont = True
        Me.lblEXIFDescription.Properties.Appearance.Options.UseForeColor = True
        Me.lblEXIFDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEXIFDescription.Size = New System.Drawing.Size(411, 21)
        Me.lblEXIFDescription.StyleController = Me.layoutData
        Me.lblEXIFDescription.TabIndex = 126
        '
        'btnLoadIPTC
        '
        Me.btnLoadIPTC.Location = New System.Drawing.Point(205, 394)
        Me.btnLoadIPTC.Name = "btnLoadIPTC"
        Me.btnLoadIPTC.Size = New System.Drawing.Size(116, 22)
        Me.btnLoadIPTC.StyleController = Me.layoutData
        Me.btnLoadIPTC.TabIndex = 80
        Me.btnLoadIPTC.Text = "Load ..."
        '
        'btnIPTCCopy
        '
        Me.btnIPTCCopy.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnIPTCCopy.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnIPTCCopy.Appearance.Options.UseFont = True
        Me.btnIPTCCopy.Appearance.Options.UseForeColor = True
        Me.btnIPTCCopy.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnIPTCCopy.Location = New System.Drawing.Point(427, 394)
        Me.btnIPTCCopy.Name = "btnIPTCCopy"
        Me.btnIPTCCopy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnIPTCCopy.Size = New System.Drawing.Size(228, 22)
        Me.btnIPTCCopy.StyleController = Me.layoutData
        Me.btnIPTCCopy.TabIndex = 78
        Me.btnIPTCCopy.Text = "Use my Data"
        '
        'btnSaveIPTC
        '
        Me.btnSaveIPTC.Location = New System.Drawing.Point(325, 394)
        Me.btnSaveIPTC.Name = "btnSaveIPTC"
        Me.btnSaveIPTC.Size = New System.Drawing.Size(98, 22)
        Me.btnSaveIPTC.StyleController = Me.layoutData
        Me.btnSaveIPTC.TabIndex = 79
        Me.btnSaveIPTC.Text = "Save ..."
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(48, 394)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(153, 22)
        Me.Label1.TabIndex = 169
        Me.Label1.Text = "IPTC Templates:"
        '
        'CtlIPTCEdit
        '
        Me.CtlIPTCEdit.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CtlIPTCEdit.Appearance.Options.UseFont = True
        Me.CtlIPTCEdit.Location = New System.Drawing.Point(36, 56)
        Me.CtlIPTCEdit.Name = "CtlIPTCEdit"
        Me.CtlIPTCEdit.Size = New System.Drawing.Size(631, 322)
        Me.CtlIPTCEdit.TabIndex = 147
        '
        'txtHighISONR
        '
        Me.txtHighISONR.Location = New System.Drawing.Point(264, 326)
        Me.txtHighISONR.Name = "txtHighISONR"
        Me.txtHighISONR.Size = New System.Drawing.Size(102, 20)
        Me.txtHighISONR.StyleController = Me.layoutData
        Me.txtHighISONR.TabIndex = 176
        '
        'txtVRInfo
        '
        Me.txtVRInfo.Location = New System.Drawing.Point(274, 139)
        Me.txtVRInfo.Name = "txtVRInfo"
        Me.txtVRInfo.Size = New System.Drawing.Size(156, 20)
        Me.txtVRInfo.StyleController = Me.layoutData
        Me.txtVRInfo.TabIndex = 175
        '
        'btnFlashInfo
        '
        Me.btnFlashInfo.Location = New System.Drawing.Point(542, 326)
        Me.btnFlashInfo.Name = "btnFlashInfo"
        Me.btnFlashInfo.Size = New System.Drawing.Size(137, 22)
        Me.btnFlashInfo.StyleController = Me.layoutData
        Me.btnFlashInfo.TabIndex = 174
        Me.btnFlashInfo.Text = "Flash Info"
        '
        'txtFComp
        '
        Me.txtFComp.Location = New System.Drawing.Point(433, 326)
        Me.txtFComp.Name = "txtFComp"
        Me.txtFComp.Size = New System.Drawing.Size(105, 20)
        Me.txtFComp.StyleController = Me.layoutData
        Me.txtFComp.TabIndex = 173
        '
        'txtDLight
        '
        Me.txtDLight.Location = New System.Drawing.Point(66, 326)
        Me.txtDLight.Name = "txtDLight"
        Me.txtDLight.Size = New System.Drawing.Size(127, 20)
        Me.txtDLight.StyleController = Me.layoutData
        Me.txtDLight.TabIndex = 172
        '
        'lblOrigDate
        '
        Me.lblOrigDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblOrigDate.EditValue = "Original Date and Time"
        Me.lblOrigDate.Location = New System.Drawing.Point(55, 44)
        Me.lblOrigDate.Name = "lblOrigDate"
        Me.lblOrigDate.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblOrigDate.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOrigDate.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOrigDate.Properties.Appearance.Options.UseBackColor = True
        Me.lblOrigDate.Properties.Appearance.Options.UseFont = True
        Me.lblOrigDate.Properties.Appearance.Options.UseForeColor = True
        Me.lblOrigDate.Properties.ReadOnly = True
        Me.lblOrigDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblOrigDate.Size = New System.Drawing.Size(280, 19)
        Me.lblOrigDate.StyleController = Me.layoutData
        Me.lblOrigDate.TabIndex = 112
        '
        'lblWidth
        '
        Me.lblWidth.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblWidth.EditValue = "Width"
        Me.lblWidth.Location = New System.Drawing.Point(366, 44)
        Me.lblWidth.Name = "lblWidth"
        Me.lblWidth.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblWidth.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWidth.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblWidth.Properties.Appearance.Options.UseBackColor = True
        Me.lblWidth.Properties.Appearance.Options.UseFont = True
        Me.lblWidth.Properties.Appearance.Options.UseForeColor = True
        Me.lblWidth.Properties.ReadOnly = True
        Me.lblWidth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblWidth.Size = New System.Drawing.Size(313, 19)
        Me.lblWidth.StyleController = Me.layoutData
        Me.lblWidth.TabIndex = 103
        '
        'lblShutterSpeed
        '
        Me.lblShutterSpeed.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblShutterSpeed.EditValue = "Shutter Speed"
        Me.lblShutterSpeed.Location = New System.Drawing.Point(383, 67)
        Me.lblShutterSpeed.Name = "lblShutterSpeed"
        Me.lblShutterSpeed.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblShutterSpeed.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblShutterSpeed.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblShutterSpeed.Properties.Appearance.Options.UseBackColor = True
        Me.lblShutterSpeed.Properties.Appearance.Options.UseFont = True
        Me.lblShutterSpeed.Properties.Appearance.Options.UseForeColor = True
        Me.lblShutterSpeed.Properties.ReadOnly = True
        Me.lblShutterSpeed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblShutterSpeed.Size = New System.Drawing.Size(134, 19)
        Me.lblShutterSpeed.StyleController = Me.layoutData
        Me.lblShutterSpeed.TabIndex = 139
        '
        'lblFocalLength
        '
        Me.lblFocalLength.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFocalLength.EditValue = "Focal"
        Me.lblFocalLength.Location = New System.Drawing.Point(590, 67)
        Me.lblFocalLength.Name = "lblFocalLength"
        Me.lblFocalLength.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblFocalLength.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFocalLength.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFocalLength.Properties.Appearance.Options.UseBackColor = True
        Me.lblFocalLength.Properties.Appearance.Options.UseFont = True
        Me.lblFocalLength.Properties.Appearance.Options.UseForeColor = True
        Me.lblFocalLength.Properties.ReadOnly = True
        Me.lblFocalLength.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFocalLength.Size = New System.Drawing.Size(89, 19)
        Me.lblFocalLength.StyleController = Me.layoutData
        Me.lblFocalLength.TabIndex = 108
        '
        'lblFlash
        '
        Me.lblFlash.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFlash.EditValue = "Flash"
        Me.lblFlash.Location = New System.Drawing.Point(580, 90)
        Me.lblFlash.Name = "lblFlash"
        Me.lblFlash.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblFlash.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFlash.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFlash.Properties.Appearance.Options.UseBackColor = True
        Me.lblFlash.Properties.Appearance.Options.UseFont = True
        Me.lblFlash.Properties.Appearance.Options.UseForeColor = True
        Me.lblFlash.Properties.ReadOnly = True
        Me.lblFlash.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFlash.Size = New System.Drawing.Size(99, 19)
        Me.lblFlash.StyleController = Me.layoutData
        Me.lblFlash.TabIndex = 109
        '
        'btnICCProfile
        '
        Me.btnICCProfile.Appearance.Font = New System.Drawing.Font("Tahoma", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnICCProfile.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnICCProfile.Appearance.Options.UseFont = True
        Me.btnICCProfile.Appearance.Options.UseForeColor = True
        Me.btnICCProfile.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnICCProfile.Location = New System.Drawing.Point(585, 113)
        Me.btnICCProfile.Name = "btnICCProfile"
        Me.btnICCProfile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnICCProfile.Size = New System.Drawing.Size(94, 22)
        Me.btnICCProfile.StyleController = Me.layoutData
        Me.btnICCProfile.TabIndex = 142
        Me.btnICCProfile.Text = "ICC"
        '
        'lblColor
        '
        Me.lblColor.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblColor.EditValue = "Color"
        Me.lblColor.Location = New System.Drawing.Point(287, 113)
        Me.lblColor.Name = "lblColor"
        Me.lblColor.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblColor.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblColor.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblColor.Properties.Appearance.Options.UseBackColor = True
        Me.lblColor.Properties.Appearance.Options.UseFont = True
        Me.lblColor.Properties.Appearance.Options.UseForeColor = True
        Me.lblColor.Properties.ReadOnly = True
        Me.lblColor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblColor.Size = New System.Drawing.Size(256, 19)
        Me.lblColor.StyleController = Me.layoutData
        Me.lblColor.TabIndex = 93
        '
        'lblEDiff
        '
        Me.lblEDiff.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblEDiff.EditValue = "EDiff"
        Me.lblEDiff.Location = New System.Drawing.Point(468, 90)
        Me.lblEDiff.Name = "lblEDiff"
        Me.lblEDiff.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblEDiff.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEDiff.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEDiff.Properties.Appearance.Options.UseBackColor = True
        Me.lblEDiff.Properties.Appearance.Options.UseFont = True
        Me.lblEDiff.Properties.Appearance.Options.UseForeColor = True
        Me.lblEDiff.Properties.ReadOnly = True
        Me.lblEDiff.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEDiff.Size = New System.Drawing.Size(75, 19)
        Me.lblEDiff.StyleController = Me.layoutData
        Me.lblEDiff.TabIndex = 127
        '
        'lblAperture
        '
        Me.lblAperture.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAperture.EditValue = "Aperture"
        Me.lblAperture.Location = New System.Drawing.Point(75, 67)
        Me.lblAperture.Name = "lblAperture"
        Me.lblAperture.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblAperture.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAperture.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAperture.Properties.Appearance.Options.UseBackColor = True
        Me.lblAperture.Properties.Appearance.Options.UseFont = True
        Me.lblAperture.Properties.Appearance.Options.UseForeColor = True
        Me.lblAperture.Properties.ReadOnly = True
        Me.lblAperture.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAperture.Size = New System.Drawing.Size(260, 19)
        Me.lblAperture.StyleController = Me.layoutData
        Me.lblAperture.TabIndex = 107
        '
        'lblMeteringMode
        '
        Me.lblMeteringMode.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMeteringMode.EditValue = "Metering Mode"
        Me.lblMeteringMode.Location = New System.Drawing.Point(60, 90)
        Me.lblMeteringMode.Name = "lblMeteringMode"
        Me.lblMeteringMode.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblMeteringMode.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMeteringMode.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMeteringMode.Properties.Appearance.Options.UseBackColor = True
        Me.lblMeteringMode.Properties.Appearance.Options.UseFont = True
        Me.lblMeteringMode.Properties.Appearance.Options.UseForeColor = True
        Me.lblMeteringMode.Properties.ReadOnly = True
        Me.lblMeteringMode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMeteringMode.Size = New System.Drawing.Size(189, 19)
        Me.lblMeteringMode.StyleController = Me.layoutData
        Me.lblMeteringMode.TabIndex = 111
        '
        'lblExposureComp
        '
        Me.lblExposureComp.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblExposureComp.EditValue = "EComp"
        Me.lblExposureComp.Location = New System.Drawing.Point(298, 90)
        Me.lblExposureComp.Name = "lblExposureComp"
        Me.lblExposureComp.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblExposureComp.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExposureComp.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblExposureComp.Properties.Appearance.Options.UseBackColor = True
        Me.lblExposureComp.Properties.Appearance.Options.UseFont = True
        Me.lblExposureComp.Properties.Appearance.Options.UseForeColor = True
        Me.lblExposureComp.Properties.ReadOnly = True
        Me.lblExposureComp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblExposureComp.Size = New System.Drawing.Size(131, 19)
        Me.lblExposureComp.StyleController = Me.layoutData
        Me.lblExposureComp.TabIndex = 110
        '
        'lblWB
        '
        Me.lblWB.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblWB.EditValue = "Wh. Balance"
        Me.lblWB.Location = New System.Drawing.Point(498, 165)
        Me.lblWB.Name = "lblWB"
        Me.lblWB.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblWB.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWB.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblWB.Properties.Appearance.Options.UseBackColor = True
        Me.lblWB.Properties.Appearance.Options.UseFont = True
        Me.lblWB.Properties.Appearance.Options.UseForeColor = True
        Me.lblWB.Properties.ReadOnly = True
        Me.lblWB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblWB.Size = New System.Drawing.Size(181, 19)
        Me.lblWB.StyleController = Me.layoutData
        Me.lblWB.TabIndex = 95
        '
        'lblTone
        '
        Me.lblTone.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTone.EditValue = "Tone"
        Me.lblTone.Location = New System.Drawing.Point(56, 113)
        Me.lblTone.Name = "lblTone"
        Me.lblTone.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblTone.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTone.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTone.Properties.Appearance.Options.UseBackColor = True
        Me.lblTone.Properties.Appearance.Options.UseFont = True
        Me.lblTone.Properties.Appearance.Options.UseForeColor = True
        Me.lblTone.Properties.ReadOnly = True
        Me.lblTone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTone.Size = New System.Drawing.Size(194, 19)
        Me.lblTone.StyleController = Me.layoutData
        Me.lblTone.TabIndex = 87
        '
        'lblOwner
        '
        Me.lblOwner.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblOwner.Location = New System.Drawing.Point(64, 188)
        Me.lblOwner.Name = "lblOwner"
        Me.lblOwner.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblOwner.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOwner.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOwner.Properties.Appearance.Options.UseBackColor = True
        Me.lblOwner.Properties.Appearance.Options.UseFont = True
        Me.lblOwner.Properties.Appearance.Options.UseForeColor = True
        Me.lblOwner.Properties.ReadOnly = True
        Me.lblOwner.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblOwner.Size = New System.Drawing.Size(185, 19)
        Me.lblOwner.StyleController = Me.layoutData
        Me.lblOwner.TabIndex = 131
        '
        'lblDistance
        '
        Me.lblDistance.Location = New System.Drawing.Point(73, 280)
        Me.lblDistance.Name = "lblDistance"
        Me.lblDistance.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblDistance.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDistance.Properties.Appearance.Options.UseBackColor = True
        Me.lblDistance.Properties.Appearance.Options.UseFont = True
        Me.lblDistance.Properties.ReadOnly = True
        Me.lblDistance.Size = New System.Drawing.Size(606, 19)
        Me.lblDistance.StyleController = Me.layoutData
        Me.lblDistance.TabIndex = 136
        '
        'lblCamera
        '
        Me.lblCamera.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCamera.EditValue = "Taken with a ... made by ..."
        Me.lblCamera.Location = New System.Drawing.Point(69, 234)
        Me.lblCamera.Name = "lblCamera"
        Me.lblCamera.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblCamera.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCamera.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCamera.Properties.Appearance.Options.UseBackColor = True
        Me.lblCamera.Properties.Appearance.Options.UseFont = True
        Me.lblCamera.Properties.Appearance.Options.UseForeColor = True
        Me.lblCamera.Properties.ReadOnly = True
        Me.lblCamera.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCamera.Size = New System.Drawing.Size(610, 19)
        Me.lblCamera.StyleController = Me.layoutData
        Me.lblCamera.TabIndex = 113
        '
        'lblLensInfo
        '
        Me.lblLensInfo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLensInfo.EditValue = "Lens Information"
        Me.lblLensInfo.Location = New System.Drawing.Point(54, 211)
        Me.lblLensInfo.Name = "lblLensInfo"
        Me.lblLensInfo.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblLensInfo.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLensInfo.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLensInfo.Properties.Appearance.Options.UseBackColor = True
        Me.lblLensInfo.Properties.Appearance.Options.UseFont = True
        Me.lblLensInfo.Properties.Appearance.Options.UseForeColor = True
        Me.lblLensInfo.Properties.ReadOnly = True
        Me.lblLensInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLensInfo.Size = New System.Drawing.Size(375, 19)
        Me.lblLensInfo.StyleController = Me.layoutData
        Me.lblLensInfo.TabIndex = 85
        '
        'lblSerialNumber
        '
        Me.lblSerialNumber.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSerialNumber.EditValue = "(Serial Number)"
        Me.lblSerialNumber.Location = New System.Drawing.Point(454, 211)
        Me.lblSerialNumber.Name = "lblSerialNumber"
        Me.lblSerialNumber.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblSerialNumber.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSerialNumber.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSerialNumber.Properties.Appearance.Options.UseBackColor = True
        Me.lblSerialNumber.Properties.Appearance.Options.UseFont = True
        Me.lblSerialNumber.Properties.Appearance.Options.UseForeColor = True
        Me.lblSerialNumber.Properties.ReadOnly = True
        Me.lblSerialNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSerialNumber.Size = New System.Drawing.Size(225, 19)
        Me.lblSerialNumber.StyleController = Me.layoutData
        Me.lblSerialNumber.TabIndex = 130
        '
        'lblSharpening
        '
        Me.lblSharpening.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSharpening.EditValue = "Sharpening"
        Me.lblSharpening.Location = New System.Drawing.Point(72, 139)
        Me.lblSharpening.Name = "lblSharpening"
        Me.lblSharpening.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblSharpening.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSharpening.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSharpening.Properties.Appearance.Options.UseBackColor = True
        Me.lblSharpening.Properties.Appearance.Options.UseFont = True
        Me.lblSharpening.Properties.Appearance.Options.UseForeColor = True
        Me.lblSharpening.Properties.ReadOnly = True
        Me.lblSharpening.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSharpening.Size = New System.Drawing.Size(177, 19)
        Me.lblSharpening.StyleController = Me.layoutData
        Me.lblSharpening.TabIndex = 92
        '
        'lblAFSensor
        '
        Me.lblAFSensor.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAFSensor.EditValue = "AF Sensor"
        Me.lblAFSensor.Location = New System.Drawing.Point(256, 257)
        Me.lblAFSensor.Name = "lblAFSensor"
        Me.lblAFSensor.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblAFSensor.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAFSensor.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAFSensor.Properties.Appearance.Options.UseBackColor = True
        Me.lblAFSensor.Properties.Appearance.Options.UseFont = True
        Me.lblAFSensor.Properties.Appearance.Options.UseForeColor = True
        Me.lblAFSensor.Properties.ReadOnly = True
        Me.lblAFSensor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAFSensor.Size = New System.Drawing.Size(423, 19)
        Me.lblAFSensor.StyleController = Me.layoutData
        Me.lblAFSensor.TabIndex = 90
        '
        'btnCF
        '
        Me.btnCF.Appearance.Font = New System.Drawing.Font("Tahoma", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCF.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCF.Appearance.Options.UseFont = True
        Me.btnCF.Appearance.Options.UseForeColor = True
        Me.btnCF.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCF.Location = New System.Drawing.Point(544, 139)
        Me.btnCF.Name = "btnCF"
        Me.btnCF.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCF.Size = New System.Drawing.Size(135, 22)
        Me.btnCF.StyleController = Me.layoutData
        Me.btnCF.TabIndex = 132
        Me.btnCF.Text = "CF"
        '
        'lblQuality
        '
        Me.lblQuality.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblQuality.EditValue = "Quality"
        Me.lblQuality.Location = New System.Drawing.Point(66, 165)
        Me.lblQuality.Name = "lblQuality"
        Me.lblQuality.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblQuality.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblQuality.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblQuality.Properties.Appearance.Options.UseBackColor = True
        Me.lblQuality.Properties.Appearance.Options.UseFont = True
        Me.lblQuality.Properties.Appearance.Options.UseForeColor = True
        Me.lblQuality.Properties.ReadOnly = True
        Me.lblQuality.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblQuality.Size = New System.Drawing.Size(183, 19)
        Me.lblQuality.StyleController = Me.layoutData
        Me.lblQuality.TabIndex = 94
        '
        'lblISO
        '
        Me.lblISO.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblISO.EditValue = "ISO"
        Me.lblISO.Location = New System.Drawing.Point(279, 165)
        Me.lblISO.Name = "lblISO"
        Me.lblISO.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblISO.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblISO.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblISO.Properties.Appearance.Options.UseBackColor = True
        Me.lblISO.Properties.Appearance.Options.UseFont = True
        Me.lblISO.Properties.Appearance.Options.UseForeColor = True
        Me.lblISO.Properties.ReadOnly = True
        Me.lblISO.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblISO.Size = New System.Drawing.Size(150, 19)
        Me.lblISO.StyleController = Me.layoutData
        Me.lblISO.TabIndex = 104
        '
        'lblFocusMode
        '
        Me.lblFocusMode.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFocusMode.EditValue = "Mode"
        Me.lblFocusMode.Location = New System.Drawing.Point(60, 257)
        Me.lblFocusMode.Name = "lblFocusMode"
        Me.lblFocusMode.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblFocusMode.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFocusMode.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFocusMode.Properties.Appearance.Options.UseBackColor = True
        Me.lblFocusMode.Properties.Appearance.Options.UseFont = True
        Me.lblFocusMode.Properties.Appearance.Options.UseForeColor = True
        Me.lblFocusMode.Properties.ReadOnly = True
        Me.lblFocusMode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFocusMode.Size = New System.Drawing.Size(133, 19)
        Me.lblFocusMode.StyleController = Me.layoutData
        Me.lblFocusMode.TabIndex = 91
        '
        'lblNR
        '
        Me.lblNR.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNR.EditValue = "NR"
        Me.lblNR.Location = New System.Drawing.Point(275, 188)
        Me.lblNR.Name = "lblNR"
        Me.lblNR.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblNR.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNR.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNR.Properties.Appearance.Options.UseBackColor = True
        Me.lblNR.Properties.Appearance.Options.UseFont = True
        Me.lblNR.Properties.Appearance.Options.UseForeColor = True
        Me.lblNR.Properties.ReadOnly = True
        Me.lblNR.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNR.Size = New System.Drawing.Size(154, 19)
        Me.lblNR.StyleController = Me.layoutData
        Me.lblNR.TabIndex = 138
        '
        'lblDPI
        '
        Me.lblDPI.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDPI.EditValue = "DPI"
        Me.lblDPI.Location = New System.Drawing.Point(458, 188)
        Me.lblDPI.Name = "lblDPI"
        Me.lblDPI.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblDPI.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDPI.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDPI.Properties.Appearance.Options.UseBackColor = True
        Me.lblDPI.Properties.Appearance.Options.UseFont = True
        Me.lblDPI.Properties.Appearance.Options.UseForeColor = True
        Me.lblDPI.Properties.ReadOnly = True
        Me.lblDPI.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDPI.Size = New System.Drawing.Size(221, 19)
        Me.lblDPI.StyleController = Me.layoutData
        Me.lblDPI.TabIndex = 89
        '
        'lblFullPath
        '
        Me.lblFullPath.Location = New System.Drawing.Point(54, 303)
        Me.lblFullPath.Name = "lblFullPath"
        Me.lblFullPath.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFullPath.Properties.Appearance.Options.UseFont = True
        Me.lblFullPath.Properties.ReadOnly = True
        Me.lblFullPath.Size = New System.Drawing.Size(625, 19)
        Me.lblFullPath.StyleController = Me.layoutData
        Me.lblFullPath.TabIndex = 142
        '
        'LabelControl1
        '
        Me.LabelControl1.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl1.Location = New System.Drawing.Point(24, 427)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(655, 13)
        Me.LabelControl1.StyleController = Me.layoutData
        Me.LabelControl1.TabIndex = 179
        Me.LabelControl1.Text = "This Shooting Data Display Courtesy of Phil Harvey's excellent EXIFTool"
        '
        'lblSatelites
        '
        Me.lblSatelites.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSatelites.EditValue = "N/A"
        Me.lblSatelites.Location = New System.Drawing.Point(75, 120)
        Me.lblSatelites.Name = "lblSatelites"
        Me.lblSatelites.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblSatelites.Properties.Appearance.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSatelites.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSatelites.Properties.Appearance.Options.UseBackColor = True
        Me.lblSatelites.Properties.Appearance.Options.UseFont = True
        Me.lblSatelites.Properties.Appearance.Options.UseForeColor = True
        Me.lblSatelites.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSatelites.Size = New System.Drawing.Size(270, 18)
        Me.lblSatelites.StyleController = Me.layoutData
        Me.lblSatelites.TabIndex = 72
        '
        'lblDatum
        '
        Me.lblDatum.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDatum.EditValue = "N/A"
        Me.lblDatum.Location = New System.Drawing.Point(90, 142)
        Me.lblDatum.Name = "lblDatum"
        Me.lblDatum.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblDatum.Properties.Appearance.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDatum.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDatum.Properties.Appearance.Options.UseBackColor = True
        Me.lblDatum.Properties.Appearance.Options.UseFont = True
        Me.lblDatum.Properties.Appearance.Options.UseForeColor = True
        Me.lblDatum.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDatum.Size = New System.Drawing.Size(255, 18)
        Me.lblDatum.StyleController = Me.layoutData
        Me.lblDatum.TabIndex = 73
        '
        '_lblComments_24
        '
        Me._lblComments_24.BackColor = System.Drawing.Color.Transparent
        Me._lblComments_24.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblComments_24.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblComments_24.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblComments_24.Location = New System.Drawing.Point(24, 222)
        Me._lblComments_24.Name = "_lblComments_24"
        Me._lblComments_24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblComments_24.Size = New System.Drawing.Size(655, 218)
        Me._lblComments_24.TabIndex = 69
        Me._lblComments_24.Text = "NOTE: Nikon records GPS data as Degrees + Decimal Minutes"
        '
        'gridHistoryControl
        '
        Me.gridHistoryControl.Location = New System.Drawing.Point(24, 60)
        Me.gridHistoryControl.MainView = Me.GridHistory
        Me.gridHistoryControl.Name = "gridHistoryControl"
        Me.gridHistoryControl.Size = New System.Drawing.Size(655, 380)
        Me.gridHistoryControl.TabIndex = 144
        Me.gridHistoryControl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridHistory})
        '
        'GridHistory
        '
        Me.GridHistory.GridControl = Me.gridHistoryControl
        Me.GridHistory.Name = "GridHistory"
        '
        'txtGPSDirectionRef
        '
        Me.txtGPSDirectionRef.Location = New System.Drawing.Point(105, 188)
        Me.txtGPSDirectionRef.Name = "txtGPSDirectionRef"
        Me.txtGPSDirectionRef.Size = New System.Drawing.Size(240, 20)
        Me.txtGPSDirectionRef.StyleController = Me.layoutData
        Me.txtGPSDirectionRef.TabIndex = 171
        '
        'txtGPSDirection
        '
        Me.txtGPSDirection.Location = New System.Drawing.Point(107, 164)
        Me.txtGPSDirection.Name = "txtGPSDirection"
        Me.txtGPSDirection.Size = New System.Drawing.Size(238, 20)
        Me.txtGPSDirection.StyleController = Me.layoutData
        Me.txtGPSDirection.TabIndex = 170
        '
        'lblLatitude
        '
        Me.lblLatitude.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLatitude.EditValue = "Latitude"
        Me.lblLatitude.Location = New System.Drawing.Point(71, 54)
        Me.lblLatitude.Name = "lblLatitude"
        Me.lblLatitude.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblLatitude.Properties.Appearance.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLatitude.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLatitude.Properties.Appearance.Options.UseBackColor = True
        Me.lblLatitude.Properties.Appearance.Options.UseFont = True
        Me.lblLatitude.Properties.Appearance.Options.UseForeColor = True
        Me.lblLatitude.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLatitude.Size = New System.Drawing.Size(274, 18)
        Me.lblLatitude.StyleController = Me.layoutData
        Me.lblLatitude.TabIndex = 62
        '
        'btnGPSMapIt
        '
        Me.btnGPSMapIt.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGPSMapIt.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnGPSMapIt.Appearance.Options.UseFont = True
        Me.btnGPSMapIt.Appearance.Options.UseForeColor = True
        Me.btnGPSMapIt.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnGPSMapIt.Location = New System.Drawing.Point(385, 54)
        Me.btnGPSMapIt.Name = "btnGPSMapIt"
        Me.btnGPSMapIt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnGPSMapIt.Size = New System.Drawing.Size(294, 22)
        Me.btnGPSMapIt.StyleController = Me.layoutData
        Me.btnGPSMapIt.TabIndex = 68
        Me.btnGPSMapIt.Text = "Map it!"
        '
        'lblLongitude
        '
        Me.lblLongitude.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLongitude.EditValue = "Longitude"
        Me.lblLongitude.Location = New System.Drawing.Point(79, 76)
        Me.lblLongitude.Name = "lblLongitude"
        Me.lblLongitude.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblLongitude.Properties.Appearance.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLongitude.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLongitude.Properties.Appearance.Options.UseBackColor = True
        Me.lblLongitude.Properties.Appearance.Options.UseFont = True
        Me.lblLongitude.Properties.Appearance.Options.UseForeColor = True
        Me.lblLongitude.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLongitude.Size = New System.Drawing.Size(266, 18)
        Me.lblLongitude.StyleController = Me.layoutData
        Me.lblLongitude.TabIndex = 64
        '
        'lblAltitude
        '
        Me.lblAltitude.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAltitude.EditValue = "Altitude"
        Me.lblAltitude.Location = New System.Drawing.Point(69, 98)
        Me.lblAltitude.Name = "lblAltitude"
        Me.lblAltitude.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblAltitude.Properties.Appearance.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAltitude.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAltitude.Properties.Appearance.Options.UseBackColor = True
        Me.lblAltitude.Properties.Appearance.Options.UseFont = True
        Me.lblAltitude.Properties.Appearance.Options.UseForeColor = True
        Me.lblAltitude.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAltitude.Size = New System.Drawing.Size(276, 18)
        Me.lblAltitude.StyleController = Me.layoutData
        Me.lblAltitude.TabIndex = 66
        '
        'LayoutControlItem6
        '
        Me.LayoutControlItem6.Control = Me.lblEXIFDescription
        Me.LayoutControlItem6.CustomizationFormText = "Description:"
        Me.LayoutControlItem6.Location = New System.Drawing.Point(0, 150)
        Me.LayoutControlItem6.Name = "LayoutControlItem6"
        Me.LayoutControlItem6.Size = New System.Drawing.Size(565, 30)
        Me.LayoutControlItem6.Text = "Description:"
        Me.LayoutControlItem6.TextSize = New System.Drawing.Size(57, 0)
        Me.LayoutControlItem6.TextToControlDistance = 5
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.lblEXIFArtist
        Me.LayoutControlItem1.CustomizationFormText = "Artist:"
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(565, 30)
        Me.LayoutControlItem1.Text = "Artist:"
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(30, 0)
        Me.LayoutControlItem1.TextToControlDistance = 5
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.lblEXIFCopyright
        Me.LayoutControlItem2.CustomizationFormText = "EXIF Copyright:"
        Me.LayoutControlItem2.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(565, 30)
        Me.LayoutControlItem2.Text = "EXIF Copyright:"
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(76, 0)
        Me.LayoutControlItem2.TextToControlDistance = 5
        '
        'LayoutControlItem14
        '
        Me.LayoutControlItem14.Control = Me.lblHue
        Me.LayoutControlItem14.CustomizationFormText = "Hue:"
        Me.LayoutControlItem14.Location = New System.Drawing.Point(280, 212)
        Me.LayoutControlItem14.Name = "LayoutControlItem14"
        Me.LayoutControlItem14.Size = New System.Drawing.Size(139, 65)
        Me.LayoutControlItem14.Text = "Hue:"
        Me.LayoutControlItem14.TextSize = New System.Drawing.Size(23, 0)
        Me.LayoutControlItem14.TextToControlDistance = 5
        '
        'LayoutControlItem41
        '
        Me.LayoutControlItem41.Control = Me.btnLiberty
        Me.LayoutControlItem41.CustomizationFormText = "Liberty:"
        Me.LayoutControlItem41.Location = New System.Drawing.Point(0, 33)
        Me.LayoutControlItem41.Name = "LayoutControlItem41"
        Me.LayoutControlItem41.Size = New System.Drawing.Size(559, 31)
        Me.LayoutControlItem41.Text = "Liberty:"
        Me.LayoutControlItem41.TextSize = New System.Drawing.Size(37, 0)
        Me.LayoutControlItem41.TextToControlDistance = 5
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.CustomizationFormText = "LayoutControlGroup1"
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.tabgroupImageData})
        Me.LayoutControlGroup1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup1.Name = "LayoutControlGroup1"
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(703, 464)
        Me.LayoutControlGroup1.Text = "LayoutControlGroup1"
        Me.LayoutControlGroup1.TextVisible = False
        '
        'tabgroupImageData
        '
        Me.tabgroupImageData.CustomizationFormText = "EXIF (Shooting) Data"
        Me.tabgroupImageData.Location = New System.Drawing.Point(0, 0)
        Me.tabgroupImageData.Name = "tabgroupImageData"
        Me.tabgroupImageData.SelectedTabPage = Me.LayoutControlGroup3
        Me.tabgroupImageData.SelectedTabPageIndex = 1
        Me.tabgroupImageData.Size = New System.Drawing.Size(683, 444)
        Me.tabgroupImageData.TabPages.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlGroup2, Me.LayoutControlGroup3, Me.LayoutControlGroup4, Me.groupHistory, Me.groupAllData})
        Me.tabgroupImageData.Text = "EXIF (Shooting) Data"
        '
        'LayoutControlGroup3
        '
        Me.LayoutControlGroup3.CustomizationFormText = "IPTC (Captioning) Data"
        Me.LayoutControlGroup3.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlGroup6})
        Me.LayoutControlGroup3.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup3.Name = "LayoutControlGroup3"
        Me.LayoutControlGroup3.Size = New System.Drawing.Size(659, 400)
        Me.LayoutControlGroup3.Text = "IPTC (Captioning) Data"
        '
        'LayoutControlGroup6
        '
        Me.LayoutControlGroup6.CustomizationFormText = "Edit Caption (IPTC) Information"
        Me.LayoutControlGroup6.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem44, Me.LayoutControlGroup7})
        Me.LayoutControlGroup6.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup6.Name = "LayoutControlGroup6"
        Me.LayoutControlGroup6.Size = New System.Drawing.Size(659, 400)
        Me.LayoutControlGroup6.Text = "Edit Caption (IPTC) Information"
        Me.LayoutControlGroup6.TextVisible = False
        '
        'LayoutControlItem44
        '
        Me.LayoutControlItem44.Control = Me.CtlIPTCEdit
        Me.LayoutControlItem44.CustomizationFormText = "LayoutControlItem44"
        Me.LayoutControlItem44.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem44.Name = "LayoutControlItem44"
        Me.LayoutControlItem44.Size = New System.Drawing.Size(635, 326)
        Me.LayoutControlItem44.Text = "LayoutControlItem44"
        Me.LayoutControlItem44.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem44.TextToControlDistance = 0
        Me.LayoutControlItem44.TextVisible = False
        '
        'LayoutControlGroup7
        '
        Me.LayoutControlGroup7.CustomizationFormText = "Load / Save IPTC Templates:"
        Me.LayoutControlGroup7.DefaultLayoutType = DevExpress.XtraLayout.Utils.LayoutType.Horizontal
        Me.LayoutControlGroup7.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem36, Me.LayoutControlItem38, Me.LayoutControlItem37, Me.LayoutControlItem65})
        Me.LayoutControlGroup7.Location = New System.Drawing.Point(0, 326)
        Me.LayoutControlGroup7.Name = "LayoutControlGroup7"
        Me.LayoutControlGroup7.Size = New System.Drawing.Size(635, 50)
        Me.LayoutControlGroup7.Text = "Load / Save IPTC Templates:"
        Me.LayoutControlGroup7.TextVisible = False
        '
        'LayoutControlItem36
        '
        Me.LayoutControlItem36.Control = Me.btnLoadIPTC
        Me.LayoutControlItem36.CustomizationFormText = "Load:"
        Me.LayoutControlItem36.Location = New System.Drawing.Point(157, 0)
        Me.LayoutControlItem36.Name = "LayoutControlItem36"
        Me.LayoutControlItem36.Size = New System.Drawing.Size(120, 26)
        Me.LayoutControlItem36.Text = "Load:"
        Me.LayoutControlItem36.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem36.TextToControlDistance = 0
        Me.LayoutControlItem36.TextVisible = False
        '
        'LayoutControlItem38
        '
        Me.LayoutControlItem38.Control = Me.btnIPTCCopy
        Me.LayoutControlItem38.CustomizationFormText = "Use My Data:"
        Me.LayoutControlItem38.Location = New System.Drawing.Point(379, 0)
        Me.LayoutControlItem38.Name = "LayoutControlItem38"
        Me.LayoutControlItem38.Size = New System.Drawing.Size(232, 26)
        Me.LayoutControlItem38.Text = "Use My Data:"
        Me.LayoutControlItem38.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem38.TextToControlDistance = 0
        Me.LayoutControlItem38.TextVisible = False
        '
        'LayoutControlItem37
        '
        Me.LayoutControlItem37.Control = Me.btnSaveIPTC
        Me.LayoutControlItem37.CustomizationFormText = "Save:"
        Me.LayoutControlItem37.Location = New System.Drawing.Point(277, 0)
        Me.LayoutControlItem37.Name = "LayoutControlItem37"
        Me.LayoutControlItem37.Size = New System.Drawing.Size(102, 26)
        Me.LayoutControlItem37.Text = "Save:"
        Me.LayoutControlItem37.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem37.TextToControlDistance = 0
        Me.LayoutControlItem37.TextVisible = False
        '
        'LayoutControlItem65
        '
        Me.LayoutControlItem65.Control = Me.Label1
        Me.LayoutControlItem65.CustomizationFormText = "LayoutControlItem65"
        Me.LayoutControlItem65.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem65.Name = "LayoutControlItem65"
        Me.LayoutControlItem65.Size = New System.Drawing.Size(157, 26)
        Me.LayoutControlItem65.Text = "LayoutControlItem65"
        Me.LayoutControlItem65.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem65.TextToControlDistance = 0
        Me.LayoutControlItem65.TextVisible = False
        '
        'LayoutControlGroup2
        '
        Me.LayoutControlGroup2.CustomizationFormText = "EXIF (Shooting) Data"
        Me.LayoutControlGroup2.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem3, Me.LayoutControlItem4, Me.LayoutControlItem5, Me.LayoutControlItem7, Me.LayoutControlItem8, Me.LayoutControlItem9, Me.LayoutControlItem18, Me.LayoutControlItem19, Me.LayoutControlItem20, Me.LayoutControlItem21, Me.LayoutControlItem22, Me.LayoutControlItem24, Me.LayoutControlItem25, Me.EmptySpaceItem1, Me.LayoutControlItem12, Me.LayoutControlItem39, Me.LayoutControlItem27, Me.LayoutControlItem15, Me.LayoutControlItem17, Me.LayoutControlItem26, Me.LayoutControlItem10, Me.LayoutControlItem30, Me.LayoutControlItem16, Me.LayoutControlItem28, Me.LayoutControlItem13, Me.LayoutControlItem46, Me.LayoutControlItem47, Me.LayoutControlItem48, Me.LayoutControlItem50, Me.LayoutControlItem23, Me.LayoutControlItem29, Me.LayoutControlItem11, Me.LayoutControlItem49})
        Me.LayoutControlGroup2.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup2.Name = "LayoutControlGroup2"
        Me.LayoutControlGroup2.Size = New System.Drawing.Size(659, 400)
        Me.LayoutControlGroup2.Text = "EXIF (Shooting) Data"
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.lblOrigDate
        Me.LayoutControlItem3.CustomizationFormText = "Date:"
        Me.LayoutControlItem3.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Size = New System.Drawing.Size(315, 23)
        Me.LayoutControlItem3.Text = "Date:"
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(27, 13)
        '
        'LayoutControlItem4
        '
        Me.LayoutControlItem4.Control = Me.lblWidth
        Me.LayoutControlItem4.CustomizationFormText = "Size:"
        Me.LayoutControlItem4.Location = New System.Drawing.Point(315, 0)
        Me.LayoutControlItem4.Name = "LayoutControlItem4"
        Me.LayoutControlItem4.Size = New System.Drawing.Size(344, 23)
        Me.LayoutControlItem4.Text = "Size:"
        Me.LayoutControlItem4.TextSize = New System.Drawing.Size(23, 13)
        '
        'LayoutControlItem5
        '
        Me.LayoutControlItem5.Control = Me.lblShutterSpeed
        Me.LayoutControlItem5.CustomizationFormText = "Shutter:"
        Me.LayoutControlItem5.Location = New System.Drawing.Point(315, 23)
        Me.LayoutControlItem5.Name = "LayoutControlItem5"
        Me.LayoutControlItem5.Size = New System.Drawing.Size(182, 23)
        Me.LayoutControlItem5.Text = "Shutter:"
        Me.LayoutControlItem5.TextSize = New System.Drawing.Size(40, 13)
        '
        'LayoutControlItem7
        '
        Me.LayoutControlItem7.Control = Me.lblFocalLength
        Me.LayoutControlItem7.CustomizationFormText = "Focal Length:"
        Me.LayoutControlItem7.Location = New System.Drawing.Point(497, 23)
        Me.LayoutControlItem7.Name = "LayoutControlItem7"
        Me.LayoutControlItem7.Size = New System.Drawing.Size(162, 23)
        Me.LayoutControlItem7.Text = "Focal Length:"
        Me.LayoutControlItem7.TextSize = New System.Drawing.Size(65, 13)
        '
        'LayoutControlItem8
        '
        Me.LayoutControlItem8.Control = Me.lblFlash
        Me.LayoutControlItem8.CustomizationFormText = "Flash:"
        Me.LayoutControlItem8.Location = New System.Drawing.Point(523, 46)
        Me.LayoutControlItem8.Name = "LayoutControlItem8"
        Me.LayoutControlItem8.Size = New System.Drawing.Size(136, 23)
        Me.LayoutControlItem8.Text = "Flash:"
        Me.LayoutControlItem8.TextSize = New System.Drawing.Size(29, 13)
        '
        'LayoutControlItem9
        '
        Me.LayoutControlItem9.Control = Me.btnICCProfile
        Me.LayoutControlItem9.CustomizationFormText = "Profile:"
        Me.LayoutControlItem9.Location = New System.Drawing.Point(523, 69)
        Me.LayoutControlItem9.Name = "LayoutControlItem9"
        Me.LayoutControlItem9.Size = New System.Drawing.Size(136, 26)
        Me.LayoutControlItem9.Text = "Profile:"
        Me.LayoutControlItem9.TextSize = New System.Drawing.Size(34, 13)
        '
        'LayoutControlItem18
        '
        Me.LayoutControlItem18.Control = Me.lblColor
        Me.LayoutControlItem18.CustomizationFormText = "Color:"
        Me.LayoutControlItem18.Location = New System.Drawing.Point(230, 69)
        Me.LayoutControlItem18.Name = "LayoutControlItem18"
        Me.LayoutControlItem18.Size = New System.Drawing.Size(293, 26)
        Me.LayoutControlItem18.Text = "Color:"
        Me.LayoutControlItem18.TextSize = New System.Drawing.Size(29, 13)
        '
        'LayoutControlItem19
        '
        Me.LayoutControlItem19.Control = Me.lblEDiff
        Me.LayoutControlItem19.CustomizationFormText = "E.Diff:"
        Me.LayoutControlItem19.Location = New System.Drawing.Point(409, 46)
        Me.LayoutControlItem19.Name = "LayoutControlItem19"
        Me.LayoutControlItem19.Size = New System.Drawing.Size(114, 23)
        Me.LayoutControlItem19.Text = "E.Diff:"
        Me.LayoutControlItem19.TextSize = New System.Drawing.Size(31, 13)
        '
        'LayoutControlItem20
        '
        Me.LayoutControlItem20.Control = Me.lblAperture
        Me.LayoutControlItem20.CustomizationFormText = "Aperture:"
        Me.LayoutControlItem20.Location = New System.Drawing.Point(0, 23)
        Me.LayoutControlItem20.Name = "LayoutControlItem20"
        Me.LayoutControlItem20.Size = New System.Drawing.Size(315, 23)
        Me.LayoutControlItem20.Text = "Aperture:"
        Me.LayoutControlItem20.TextSize = New System.Drawing.Size(47, 13)
        '
        'LayoutControlItem21
        '
        Me.LayoutControlItem21.Control = Me.lblMeteringMode
        Me.LayoutControlItem21.CustomizationFormText = "Meter:"
        Me.LayoutControlItem21.Location = New System.Drawing.Point(0, 46)
        Me.LayoutControlItem21.Name = "LayoutControlItem21"
        Me.LayoutControlItem21.Size = New System.Drawing.Size(229, 23)
        Me.LayoutControlItem21.Text = "Meter:"
        Me.LayoutControlItem21.TextSize = New System.Drawing.Size(32, 13)
        '
        'LayoutControlItem22
        '
        Me.LayoutControlItem22.Control = Me.lblExposureComp
        Me.LayoutControlItem22.CustomizationFormText = "E.Comp:"
        Me.LayoutControlItem22.Location = New System.Drawing.Point(229, 46)
        Me.LayoutControlItem22.Name = "LayoutControlItem22"
        Me.LayoutControlItem22.Size = New System.Drawing.Size(180, 23)
        Me.LayoutControlItem22.Text = "E.Comp:"
        Me.LayoutControlItem22.TextSize = New System.Drawing.Size(41, 13)
        '
        'LayoutControlItem24
        '
        Me.LayoutControlItem24.Control = Me.lblTone
        Me.LayoutControlItem24.CustomizationFormText = "Tone:"
        Me.LayoutControlItem24.Location = New System.Drawing.Point(0, 69)
        Me.LayoutControlItem24.Name = "LayoutControlItem24"
        Me.LayoutControlItem24.Size = New System.Drawing.Size(230, 26)
        Me.LayoutControlItem24.Text = "Tone:"
        Me.LayoutControlItem24.TextSize = New System.Drawing.Size(28, 13)
        '
        'LayoutControlItem25
        '
        Me.LayoutControlItem25.Control = Me.lblOwner
        Me.LayoutControlItem25.CustomizationFormText = "Owner:"
        Me.LayoutControlItem25.Location = New System.Drawing.Point(0, 144)
        Me.LayoutControlItem25.Name = "LayoutControlItem25"
        Me.LayoutControlItem25.Size = New System.Drawing.Size(229, 23)
        Me.LayoutControlItem25.Text = "Owner:"
        Me.LayoutControlItem25.TextSize = New System.Drawing.Size(36, 13)
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.CustomizationFormText = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(518, 308)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(141, 92)
        Me.EmptySpaceItem1.Text = "EmptySpaceItem1"
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem12
        '
        Me.LayoutControlItem12.Control = Me.lblDistance
        Me.LayoutControlItem12.CustomizationFormText = "Distance:"
        Me.LayoutControlItem12.Location = New System.Drawing.Point(0, 236)
        Me.LayoutControlItem12.Name = "LayoutControlItem12"
        Me.LayoutControlItem12.Size = New System.Drawing.Size(659, 23)
        Me.LayoutControlItem12.Text = "Distance:"
        Me.LayoutControlItem12.TextSize = New System.Drawing.Size(45, 13)
        '
        'LayoutControlItem39
        '
        Me.LayoutControlItem39.Control = Me.lblFullPath
        Me.LayoutControlItem39.CustomizationFormText = "Path:"
        Me.LayoutControlItem39.Location = New System.Drawing.Point(0, 259)
        Me.LayoutControlItem39.Name = "LayoutControlItem39"
        Me.LayoutControlItem39.Size = New System.Drawing.Size(659, 23)
        Me.LayoutControlItem39.Text = "Path:"
        Me.LayoutControlItem39.TextSize = New System.Drawing.Size(26, 13)
        '
        'LayoutControlItem27
        '
        Me.LayoutControlItem27.Control = Me.lblCamera
        Me.LayoutControlItem27.CustomizationFormText = "Camera:"
        Me.LayoutControlItem27.Location = New System.Drawing.Point(0, 190)
        Me.LayoutControlItem27.Name = "LayoutControlItem27"
        Me.LayoutControlItem27.Size = New System.Drawing.Size(659, 23)
        Me.LayoutControlItem27.Text = "Camera:"
        Me.LayoutControlItem27.TextSize = New System.Drawing.Size(41, 13)
        '
        'LayoutControlItem15
        '
        Me.LayoutControlItem15.Control = Me.lblLensInfo
        Me.LayoutControlItem15.CustomizationFormText = "Lens:"
        Me.LayoutControlItem15.Location = New System.Drawing.Point(0, 167)
        Me.LayoutControlItem15.Name = "LayoutControlItem15"
        Me.LayoutControlItem15.Size = New System.Drawing.Size(409, 23)
        Me.LayoutControlItem15.Text = "Lens:"
        Me.LayoutControlItem15.TextSize = New System.Drawing.Size(26, 13)
        '
        'LayoutControlItem17
        '
        Me.LayoutControlItem17.Control = Me.lblSerialNumber
        Me.LayoutControlItem17.CustomizationFormText = "SN:"
        Me.LayoutControlItem17.Location = New System.Drawing.Point(409, 167)
        Me.LayoutControlItem17.Name = "LayoutControlItem17"
        Me.LayoutControlItem17.Size = New System.Drawing.Size(250, 23)
        Me.LayoutControlItem17.Text = "SN:"
        Me.LayoutControlItem17.TextSize = New System.Drawing.Size(17, 13)
        '
        'LayoutControlItem26
        '
        Me.LayoutControlItem26.Control = Me.lblSharpening
        Me.LayoutControlItem26.CustomizationFormText = "Sharpen:"
        Me.LayoutControlItem26.Location = New System.Drawing.Point(0, 95)
        Me.LayoutControlItem26.Name = "LayoutControlItem26"
        Me.LayoutControlItem26.Size = New System.Drawing.Size(229, 26)
        Me.LayoutControlItem26.Text = "Sharpen:"
        Me.LayoutControlItem26.TextSize = New System.Drawing.Size(44, 13)
        '
        'LayoutControlItem10
        '
        Me.LayoutControlItem10.Control = Me.btnCF
        Me.LayoutControlItem10.CustomizationFormText = "Cust. Func. / Shutter:"
        Me.LayoutControlItem10.Location = New System.Drawing.Point(410, 95)
        Me.LayoutControlItem10.Name = "LayoutControlItem10"
        Me.LayoutControlItem10.Size = New System.Drawing.Size(249, 26)
        Me.LayoutControlItem10.Text = "Cust. Func. / Shutter:"
        Me.LayoutControlItem10.TextSize = New System.Drawing.Size(106, 13)
        '
        'LayoutControlItem30
        '
        Me.LayoutControlItem30.Control = Me.lblQuality
        Me.LayoutControlItem30.CustomizationFormText = "Quality:"
        Me.LayoutControlItem30.Location = New System.Drawing.Point(0, 121)
        Me.LayoutControlItem30.Name = "LayoutControlItem30"
        Me.LayoutControlItem30.Size = New System.Drawing.Size(229, 23)
        Me.LayoutControlItem30.Text = "Quality:"
        Me.LayoutControlItem30.TextSize = New System.Drawing.Size(38, 13)
        '
        'LayoutControlItem16
        '
        Me.LayoutControlItem16.Control = Me.lblISO
        Me.LayoutControlItem16.CustomizationFormText = "ISO:"
        Me.LayoutControlItem16.Location = New System.Drawing.Point(229, 121)
        Me.LayoutControlItem16.Name = "LayoutControlItem16"
        Me.LayoutControlItem16.Size = New System.Drawing.Size(180, 23)
        Me.LayoutControlItem16.Text = "ISO:"
        Me.LayoutControlItem16.TextSize = New System.Drawing.Size(22, 13)
        '
        'LayoutControlItem28
        '
        Me.LayoutControlItem28.Control = Me.lblNR
        Me.LayoutControlItem28.CustomizationFormText = "NR:"
        Me.LayoutControlItem28.Location = New System.Drawing.Point(229, 144)
        Me.LayoutControlItem28.Name = "LayoutControlItem28"
        Me.LayoutControlItem28.Size = New System.Drawing.Size(180, 23)
        Me.LayoutControlItem28.Text = "NR:"
        Me.LayoutControlItem28.TextSize = New System.Drawing.Size(18, 13)
        '
        'LayoutControlItem13
        '
        Me.LayoutControlItem13.Control = Me.lblDPI
        Me.LayoutControlItem13.CustomizationFormText = "DPI:"
        Me.LayoutControlItem13.Location = New System.Drawing.Point(409, 144)
        Me.LayoutControlItem13.Name = "LayoutControlItem13"
        Me.LayoutControlItem13.Size = New System.Drawing.Size(250, 23)
        Me.LayoutControlItem13.Text = "DPI:"
        Me.LayoutControlItem13.TextSize = New System.Drawing.Size(21, 13)
        '
        'LayoutControlItem46
        '
        Me.LayoutControlItem46.Control = Me.txtDLight
        Me.LayoutControlItem46.CustomizationFormText = "D-Light:"
        Me.LayoutControlItem46.Location = New System.Drawing.Point(0, 282)
        Me.LayoutControlItem46.Name = "LayoutControlItem46"
        Me.LayoutControlItem46.Size = New System.Drawing.Size(173, 118)
        Me.LayoutControlItem46.Text = "D-Light:"
        Me.LayoutControlItem46.TextSize = New System.Drawing.Size(38, 13)
        '
        'LayoutControlItem47
        '
        Me.LayoutControlItem47.Control = Me.txtFComp
        Me.LayoutControlItem47.CustomizationFormText = "Flash Comp:"
        Me.LayoutControlItem47.Location = New System.Drawing.Point(346, 282)
        Me.LayoutControlItem47.Name = "LayoutControlItem47"
        Me.LayoutControlItem47.Size = New System.Drawing.Size(172, 118)
        Me.LayoutControlItem47.Text = "Flash Comp:"
        Me.LayoutControlItem47.TextSize = New System.Drawing.Size(59, 13)
        '
        'LayoutControlItem48
        '
        Me.LayoutControlItem48.Control = Me.btnFlashInfo
        Me.LayoutControlItem48.CustomizationFormText = "LayoutControlItem48"
        Me.LayoutControlItem48.Location = New System.Drawing.Point(518, 282)
        Me.LayoutControlItem48.Name = "LayoutControlItem48"
        Me.LayoutControlItem48.Size = New System.Drawing.Size(141, 26)
        Me.LayoutControlItem48.Text = "LayoutControlItem48"
        Me.LayoutControlItem48.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem48.TextToControlDistance = 0
        Me.LayoutControlItem48.TextVisible = False
        '
        'LayoutControlItem50
        '
        Me.LayoutControlItem50.Control = Me.txtHighISONR
        Me.LayoutControlItem50.CustomizationFormText = "High ISO NR:"
        Me.LayoutControlItem50.Location = New System.Drawing.Point(173, 282)
        Me.LayoutControlItem50.Name = "LayoutControlItem50"
        Me.LayoutControlItem50.Size = New System.Drawing.Size(173, 118)
        Me.LayoutControlItem50.Text = "High ISO NR:"
        Me.LayoutControlItem50.TextSize = New System.Drawing.Size(63, 13)
        '
        'LayoutControlItem23
        '
        Me.LayoutControlItem23.Control = Me.lblWB
        Me.LayoutControlItem23.CustomizationFormText = "Wh.Balance:"
        Me.LayoutControlItem23.Location = New System.Drawing.Point(409, 121)
        Me.LayoutControlItem23.Name = "LayoutControlItem23"
        Me.LayoutControlItem23.Size = New System.Drawing.Size(250, 23)
        Me.LayoutControlItem23.Text = "Wh.Balance:"
        Me.LayoutControlItem23.TextSize = New System.Drawing.Size(61, 13)
        '
        'LayoutControlItem29
        '
        Me.LayoutControlItem29.Control = Me.lblAFSensor
        Me.LayoutControlItem29.CustomizationFormText = "Sensor:"
        Me.LayoutControlItem29.Location = New System.Drawing.Point(173, 213)
        Me.LayoutControlItem29.Name = "LayoutControlItem29"
        Me.LayoutControlItem29.Size = New System.Drawing.Size(486, 23)
        Me.LayoutControlItem29.Text = "Focus Info:"
        Me.LayoutControlItem29.TextSize = New System.Drawing.Size(55, 13)
        '
        'LayoutControlItem11
        '
        Me.LayoutControlItem11.Control = Me.lblFocusMode
        Me.LayoutControlItem11.CustomizationFormText = "Focus:"
        Me.LayoutControlItem11.Location = New System.Drawing.Point(0, 213)
        Me.LayoutControlItem11.Name = "LayoutControlItem11"
        Me.LayoutControlItem11.Size = New System.Drawing.Size(173, 23)
        Me.LayoutControlItem11.Text = "Focus:"
        Me.LayoutControlItem11.TextSize = New System.Drawing.Size(32, 13)
        '
        'LayoutControlItem49
        '
        Me.LayoutControlItem49.Control = Me.txtVRInfo
        Me.LayoutControlItem49.CustomizationFormText = "VR:"
        Me.LayoutControlItem49.Location = New System.Drawing.Point(229, 95)
        Me.LayoutControlItem49.Name = "LayoutControlItem49"
        Me.LayoutControlItem49.Size = New System.Drawing.Size(181, 26)
        Me.LayoutControlItem49.Text = "VR:"
        Me.LayoutControlItem49.TextSize = New System.Drawing.Size(17, 13)
        '
        'LayoutControlGroup4
        '
        Me.LayoutControlGroup4.CustomizationFormText = "GPS (Location) Data"
        Me.LayoutControlGroup4.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem31, Me.LayoutControlItem35, Me.LayoutControlItem33, Me.LayoutControlItem34, Me.LayoutControlItem40, Me.LayoutControlItem42, Me.EmptySpaceItem2, Me.LayoutControlItem43, Me.EmptySpaceItem3, Me.LayoutControlItem32, Me.LayoutControlItem45})
        Me.LayoutControlGroup4.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup4.Name = "LayoutControlGroup4"
        Me.LayoutControlGroup4.Size = New System.Drawing.Size(659, 400)
        Me.LayoutControlGroup4.Text = "GPS (Location) Data"
        '
        'LayoutControlItem31
        '
        Me.LayoutControlItem31.Control = Me.lblLatitude
        Me.LayoutControlItem31.CustomizationFormText = "Latitude:"
        Me.LayoutControlItem31.Location = New System.Drawing.Point(0, 10)
        Me.LayoutControlItem31.Name = "LayoutControlItem31"
        Me.LayoutControlItem31.Size = New System.Drawing.Size(325, 22)
        Me.LayoutControlItem31.Text = "Latitude:"
        Me.LayoutControlItem31.TextSize = New System.Drawing.Size(43, 13)
        '
        'LayoutControlItem35
        '
        Me.LayoutControlItem35.Control = Me.btnGPSMapIt
        Me.LayoutControlItem35.CustomizationFormText = "MapIt:"
        Me.LayoutControlItem35.Location = New System.Drawing.Point(325, 10)
        Me.LayoutControlItem35.Name = "LayoutControlItem35"
        Me.LayoutControlItem35.Size = New System.Drawing.Size(334, 168)
        Me.LayoutControlItem35.Text = "MapIt:"
        Me.LayoutControlItem35.TextSize = New System.Drawing.Size(32, 13)
        '
        'LayoutControlItem33
        '
        Me.LayoutControlItem33.Control = Me.lblLongitude
        Me.LayoutControlItem33.CustomizationFormText = "Longitude:"
        Me.LayoutControlItem33.Location = New System.Drawing.Point(0, 32)
        Me.LayoutControlItem33.Name = "LayoutControlItem33"
        Me.LayoutControlItem33.Size = New System.Drawing.Size(325, 22)
        Me.LayoutControlItem33.Text = "Longitude:"
        Me.LayoutControlItem33.TextSize = New System.Drawing.Size(51, 13)
        '
        'LayoutControlItem34
        '
        Me.LayoutControlItem34.Control = Me.lblAltitude
        Me.LayoutControlItem34.CustomizationFormText = "Altitude:"
        Me.LayoutControlItem34.Location = New System.Drawing.Point(0, 54)
        Me.LayoutControlItem34.Name = "LayoutControlItem34"
        Me.LayoutControlItem34.Size = New System.Drawing.Size(325, 22)
        Me.LayoutControlItem34.Text = "Altitude:"
        Me.LayoutControlItem34.TextSize = New System.Drawing.Size(41, 13)
        '
        'LayoutControlItem40
        '
        Me.LayoutControlItem40.Control = Me.lblSatelites
        Me.LayoutControlItem40.CustomizationFormText = "Satellites:"
        Me.LayoutControlItem40.Location = New System.Drawing.Point(0, 76)
        Me.LayoutControlItem40.Name = "LayoutControlItem40"
        Me.LayoutControlItem40.Size = New System.Drawing.Size(325, 22)
        Me.LayoutControlItem40.Text = "Satellites:"
        Me.LayoutControlItem40.TextSize = New System.Drawing.Size(47, 13)
        '
        'LayoutControlItem42
        '
        Me.LayoutControlItem42.Control = Me.lblDatum
        Me.LayoutControlItem42.CustomizationFormText = "Datum Used:"
        Me.LayoutControlItem42.Location = New System.Drawing.Point(0, 98)
        Me.LayoutControlItem42.Name = "LayoutControlItem42"
        Me.LayoutControlItem42.Size = New System.Drawing.Size(325, 22)
        Me.LayoutControlItem42.Text = "Datum Used:"
        Me.LayoutControlItem42.TextSize = New System.Drawing.Size(62, 13)
        '
        'EmptySpaceItem2
        '
        Me.EmptySpaceItem2.AllowHotTrack = False
        Me.EmptySpaceItem2.CustomizationFormText = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Location = New System.Drawing.Point(0, 168)
        Me.EmptySpaceItem2.Name = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Size = New System.Drawing.Size(325, 10)
        Me.EmptySpaceItem2.Text = "EmptySpaceItem2"
        Me.EmptySpaceItem2.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem43
        '
        Me.LayoutControlItem43.Control = Me._lblComments_24
        Me.LayoutControlItem43.CustomizationFormText = "Nikon GPS Note"
        Me.LayoutControlItem43.Location = New System.Drawing.Point(0, 178)
        Me.LayoutControlItem43.Name = "LayoutControlItem43"
        Me.LayoutControlItem43.Size = New System.Drawing.Size(659, 222)
        Me.LayoutControlItem43.Text = "Nikon GPS Note"
        Me.LayoutControlItem43.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem43.TextToControlDistance = 0
        Me.LayoutControlItem43.TextVisible = False
        '
        'EmptySpaceItem3
        '
        Me.EmptySpaceItem3.AllowHotTrack = False
        Me.EmptySpaceItem3.CustomizationFormText = "EmptySpaceItem3"
        Me.EmptySpaceItem3.Location = New System.Drawing.Point(0, 0)
        Me.EmptySpaceItem3.Name = "EmptySpaceItem3"
        Me.EmptySpaceItem3.Size = New System.Drawing.Size(659, 10)
        Me.EmptySpaceItem3.Text = "EmptySpaceItem3"
        Me.EmptySpaceItem3.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem32
        '
        Me.LayoutControlItem32.Control = Me.txtGPSDirection
        Me.LayoutControlItem32.CustomizationFormText = "Image Direction:"
        Me.LayoutControlItem32.Location = New System.Drawing.Point(0, 120)
        Me.LayoutControlItem32.Name = "LayoutControlItem32"
        Me.LayoutControlItem32.Size = New System.Drawing.Size(325, 24)
        Me.LayoutControlItem32.Text = "Image Direction:"
        Me.LayoutControlItem32.TextSize = New System.Drawing.Size(79, 13)
        '
        'LayoutControlItem45
        '
        Me.LayoutControlItem45.Control = Me.txtGPSDirectionRef
        Me.LayoutControlItem45.CustomizationFormText = "Compass North:"
        Me.LayoutControlItem45.Location = New System.Drawing.Point(0, 144)
        Me.LayoutControlItem45.Name = "LayoutControlItem45"
        Me.LayoutControlItem45.Size = New System.Drawing.Size(325, 24)
        Me.LayoutControlItem45.Text = "Compass North:"
        Me.LayoutControlItem45.TextSize = New System.Drawing.Size(77, 13)
        '
        'groupHistory
        '
        Me.groupHistory.CustomizationFormText = "History"
        Me.groupHistory.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.itemHistoryGrid})
        Me.groupHistory.Location = New System.Drawing.Point(0, 0)
        Me.groupHistory.Name = "groupHistory"
        Me.groupHistory.Size = New System.Drawing.Size(659, 400)
        Me.groupHistory.Text = "History"
        '
        'itemHistoryGrid
        '
        Me.itemHistoryGrid.Control = Me.gridHistoryControl
        Me.itemHistoryGrid.CustomizationFormText = "Image History:"
        Me.itemHistoryGrid.Location = New System.Drawing.Point(0, 0)
        Me.itemHistoryGrid.Name = "itemHistoryGrid"
        Me.itemHistoryGrid.Size = New System.Drawing.Size(659, 400)
        Me.itemHistoryGrid.Text = "Image History:"
        Me.itemHistoryGrid.TextLocation = DevExpress.Utils.Locations.Top
        Me.itemHistoryGrid.TextSize = New System.Drawing.Size(71, 13)
        '
        'groupAllData
        '
        Me.groupAllData.CustomizationFormText = "Show All Image Data"
        Me.groupAllData.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem51, Me.LayoutControlItem53})
        Me.groupAllData.Location = New System.Drawing.Point(0, 0)
        Me.groupAllData.Name = "groupAllData"
        Me.groupAllData.Size = New System.Drawing.Size(659, 400)
        Me.groupAllData.Text = "Show All Image Data"
        '
        'LayoutControlItem51
        '
        Me.LayoutControlItem51.Control = Me.htmlAllData
        Me.LayoutControlItem51.CustomizationFormText = " "
        Me.LayoutControlItem51.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem51.Name = "LayoutControlItem51"
        Me.LayoutControlItem51.Size = New System.Drawing.Size(659, 383)
        Me.LayoutControlItem51.Text = " "
        Me.LayoutControlItem51.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem51.TextToControlDistance = 0
        Me.LayoutControlItem51.TextVisible = False
        '
        'LayoutControlItem53
        '
        Me.LayoutControlItem53.Control = Me.LabelControl1
        Me.LayoutControlItem53.CustomizationFormText = "LayoutControlItem53"
        Me.LayoutControlItem53.Location = New System.Drawing.Point(0, 383)
        Me.LayoutControlItem53.Name = "LayoutControlItem53"
        Me.LayoutControlItem53.Size = New System.Drawing.Size(659, 17)
        Me.LayoutControlItem53.Text = "LayoutControlItem53"
        Me.LayoutControlItem53.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem53.TextToControlDistance = 0
        Me.LayoutControlItem53.TextVisible = False
        '
        'TreeListColumn1
        '
        Me.TreeListColumn1.Caption = "XMP Data Field"
        Me.TreeListColumn1.FieldName = "TreeListColumn1"
        Me.TreeListColumn1.Name = "TreeListColumn1"
        Me.TreeListColumn1.Visible = True
        Me.TreeListColumn1.VisibleIndex = 0
        '
        'TreeListColumn2
        '
        Me.TreeListColumn2.Caption = "Value"
        Me.TreeListColumn2.FieldName = "TreeListColumn2"
        Me.TreeListColumn2.Name = "TreeListColumn2"
        Me.TreeListColumn2.Visible = True
        Me.TreeListColumn2.VisibleIndex = 1
        '
        'PopupMenu1
        '
        Me.PopupMenu1.Name = "PopupMenu1"
        '
        'frmImageProperties
        '
        Me.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Appearance.Options.UseFont = True
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(864, 475)
        Me.Controls.Add(Me.layoutData)
        Me.Controls.Add(Me.ctlImagePreview)
        Me.Controls.Add(Me.btnApply)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnPrevious)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.CancelButton_Renamed)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.lblImageNumber)
        Me.Controls.Add(Me.lblImageName)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(184, 251)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmImageProperties"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "DigitalPro: Image Properties"
        CType(Me.lblComments, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.layoutData.ResumeLayout(False)
        CType(Me.lblHue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblEXIFArtist.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblEXIFCopyright.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblEXIFDescription.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHighISONR.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVRInfo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFComp.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDLight.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblOrigDate.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblWidth.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblShutterSpeed.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblFocalLength.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblFlash.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblColor.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblEDiff.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblAperture.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblMeteringMode.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblExposureComp.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblWB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTone.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblOwner.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblDistance.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblCamera.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblLensInfo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSerialNumber.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSharpening.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblAFSensor.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblQuality.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblISO.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblFocusMode.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblNR.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblDPI.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblFullPath.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSatelites.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblDatum.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridHistoryControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridHistory, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtGPSDirectionRef.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtGPSDirection.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblLatitude.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblLongitude.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblAltitude.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem41, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tabgroupImageData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem44, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem36, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem38, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem37, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem65, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem18, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem19, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem20, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem21, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem22, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem24, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem25, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem39, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem27, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem17, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem26, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem30, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem28, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem46, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem47, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem48, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem50, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem23, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem29, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem49, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem31, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem35, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem33, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem34, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem40, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem42, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem43, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem32, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem45, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.groupHistory, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.itemHistoryGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.groupAllData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem51, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem53, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupMenu1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
