Partial Friend Class frmOptions
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Windows Form Designer generated code "
	<DebuggerStepThrough()> Private Sub InitializeComponentPart3()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOptions))

		frameLiberty.Controls.Add(btnLibertyFolder)
		frameLiberty.Controls.Add(lblLibertyFolder)
		frameLiberty.Controls.Add(Label16)
        frameLiberty.Location = New System.Drawing.Point(20, 297)
		frameLiberty.Name = "frameLiberty"
        frameLiberty.Size = New System.Drawing.Size(640, 63)
		frameLiberty.TabIndex = 17
		frameLiberty.Text = "Liberty Document Management Options:"
        btnLibertyFolder.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        btnLibertyFolder.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        btnLibertyFolder.Appearance.Options.UseFont = True
        btnLibertyFolder.Appearance.Options.UseForeColor = True
        btnLibertyFolder.Cursor = System.Windows.Forms.Cursors.Default
        btnLibertyFolder.Image = CType(resources.GetObject("btnLibertyFolder.Image"), System.Drawing.Image)
        btnLibertyFolder.Location = New System.Drawing.Point(573, 20)
        btnLibertyFolder.Name = "btnLibertyFolder"
        btnLibertyFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
        btnLibertyFolder.Size = New System.Drawing.Size(27, 28)
        btnLibertyFolder.TabIndex = 101
        btnLibertyFolder.Tag = "3"
        lblLibertyFolder.BackColor = System.Drawing.Color.Transparent
        lblLibertyFolder.Cursor = System.Windows.Forms.Cursors.Default
        lblLibertyFolder.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        lblLibertyFolder.ForeColor = System.Drawing.SystemColors.ControlText
        lblLibertyFolder.Location = New System.Drawing.Point(153, 26)
        lblLibertyFolder.Name = "lblLibertyFolder"
        lblLibertyFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
        lblLibertyFolder.Size = New System.Drawing.Size(414, 20)
        lblLibertyFolder.TabIndex = 102
        lblLibertyFolder.Text = "(default location)"
        lblLibertyFolder.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Label16.BackColor = System.Drawing.Color.Transparent
        Label16.Cursor = System.Windows.Forms.Cursors.Default
        Label16.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label16.ForeColor = System.Drawing.SystemColors.ControlText
        Label16.Location = New System.Drawing.Point(27, 26)
        Label16.Name = "Label16"
        Label16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Label16.Size = New System.Drawing.Size(113, 20)
        Label16.TabIndex = 100
        Label16.Text = "Monitored Folder:"
        _ctlFrames_1.Appearance.BackColor = System.Drawing.Color.Transparent
        _ctlFrames_1.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        _ctlFrames_1.Appearance.Options.UseBackColor = True
        _ctlFrames_1.Appearance.Options.UseForeColor = True
        _ctlFrames_1.Controls.Add(ctlFileCabinetLocation)
        _ctlFrames_1.Controls.Add(btnValidateAdvancedOptions)
        _ctlFrames_1.Controls.Add(_btnDefaultFolder_3)
        _ctlFrames_1.Controls.Add(cmbMultiDrive)
        _ctlFrames_1.Controls.Add(_lblArray_12)
        _ctlFrames_1.Controls.Add(lblDefaultOffline)
        _ctlFrames_1.Controls.Add(_lblArray_11)
        _ctlFrames_1.Location = New System.Drawing.Point(13, 20)
        _ctlFrames_1.Name = "_ctlFrames_1"
        _ctlFrames_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        _ctlFrames_1.Size = New System.Drawing.Size(647, 149)
        _ctlFrames_1.TabIndex = 16
        _ctlFrames_1.Text = "Image File Folders (default Directories):"
        ctlFileCabinetLocation.Location = New System.Drawing.Point(20, 25)
        ctlFileCabinetLocation.Name = "ctlFileCabinetLocation"
        ctlFileCabinetLocation.Size = New System.Drawing.Size(613, 91)
        ctlFileCabinetLocation.TabIndex = 165
        btnValidateAdvancedOptions.Location = New System.Drawing.Point(20, 121)
        btnValidateAdvancedOptions.Name = "btnValidateAdvancedOptions"
        btnValidateAdvancedOptions.Size = New System.Drawing.Size(228, 23)
        btnValidateAdvancedOptions.TabIndex = 164
        btnValidateAdvancedOptions.Text = "Validation && Duplication Options..."
        _btnDefaultFolder_3.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _btnDefaultFolder_3.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        _btnDefaultFolder_3.Appearance.Options.UseFont = True
        _btnDefaultFolder_3.Appearance.Options.UseForeColor = True
        _btnDefaultFolder_3.Cursor = System.Windows.Forms.Cursors.Default
        _btnDefaultFolder_3.Image = CType(resources.GetObject("_btnDefaultFolder_3.Image"), System.Drawing.Image)
        _btnDefaultFolder_3.Location = New System.Drawing.Point(620, 247)
        _btnDefaultFolder_3.Name = "_btnDefaultFolder_3"
        _btnDefaultFolder_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        _btnDefaultFolder_3.Size = New System.Drawing.Size(27, 24)
        _btnDefaultFolder_3.TabIndex = 145
        _btnDefaultFolder_3.Tag = "3"
        _btnDefaultFolder_3.Visible = False
        cmbMultiDrive.BackColor = System.Drawing.SystemColors.Window
        cmbMultiDrive.Cursor = System.Windows.Forms.Cursors.Default
        cmbMultiDrive.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        cmbMultiDrive.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        cmbMultiDrive.ForeColor = System.Drawing.SystemColors.WindowText
        cmbMultiDrive.Location = New System.Drawing.Point(414, 121)
        cmbMultiDrive.Name = "cmbMultiDrive"
        cmbMultiDrive.RightToLeft = System.Windows.Forms.RightToLeft.No
        cmbMultiDrive.Size = New System.Drawing.Size(144, 22)
        cmbMultiDrive.TabIndex = 102
        cmbMultiDrive.Visible = False
        _lblArray_12.BackColor = System.Drawing.Color.Transparent
        _lblArray_12.Cursor = System.Windows.Forms.Cursors.Default
        _lblArray_12.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _lblArray_12.ForeColor = System.Drawing.SystemColors.ControlText
        lblArray.SetIndex(_lblArray_12, CType(12, Short))
        _lblArray_12.Location = New System.Drawing.Point(27, 248)
        _lblArray_12.Name = "_lblArray_12"
        _lblArray_12.RightToLeft = System.Windows.Forms.RightToLeft.No
        _lblArray_12.Size = New System.Drawing.Size(93, 13)
        _lblArray_12.TabIndex = 147
        _lblArray_12.Text = "Offline Catalogs:"
        _lblArray_12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        _lblArray_12.Visible = False
        lblDefaultOffline.BackColor = System.Drawing.Color.Transparent
        lblDefaultOffline.Cursor = System.Windows.Forms.Cursors.Default
        lblDefaultOffline.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        lblDefaultOffline.ForeColor = System.Drawing.SystemColors.ControlText
        lblDefaultOffline.Location = New System.Drawing.Point(153, 248)
        lblDefaultOffline.Name = "lblDefaultOffline"
        lblDefaultOffline.RightToLeft = System.Windows.Forms.RightToLeft.No
        lblDefaultOffline.Size = New System.Drawing.Size(454, 20)
        lblDefaultOffline.TabIndex = 146
        lblDefaultOffline.Text = "(default location)"
        lblDefaultOffline.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        lblDefaultOffline.Visible = False
        _lblArray_11.BackColor = System.Drawing.Color.Transparent
        _lblArray_11.Cursor = System.Windows.Forms.Cursors.Default
        _lblArray_11.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _lblArray_11.ForeColor = System.Drawing.SystemColors.ControlText
        lblArray.SetIndex(_lblArray_11, CType(11, Short))
        _lblArray_11.Location = New System.Drawing.Point(301, 121)
        _lblArray_11.Name = "_lblArray_11"
        _lblArray_11.RightToLeft = System.Windows.Forms.RightToLeft.No
        _lblArray_11.Size = New System.Drawing.Size(107, 15)
        _lblArray_11.TabIndex = 101
        _lblArray_11.Text = "Filing Tree Displays:"
        _lblArray_11.Visible = False
        _tbsOptions_TabPage2.Controls.Add(GroupControl2)
        _tbsOptions_TabPage2.Controls.Add(Frame7)
        _tbsOptions_TabPage2.Controls.Add(Frame8)
        _tbsOptions_TabPage2.Location = New System.Drawing.Point(4, 22)
        _tbsOptions_TabPage2.Name = "_tbsOptions_TabPage2"
        _tbsOptions_TabPage2.Size = New System.Drawing.Size(709, 380)
        _tbsOptions_TabPage2.TabIndex = 2
        _tbsOptions_TabPage2.Text = "Editors"
        GroupControl2.Controls.Add(Label31)
        GroupControl2.Controls.Add(Label30)
        GroupControl2.Controls.Add(lblWorkingDirectory)
        GroupControl2.Controls.Add(btnBrowseWorkingDirectory)
        GroupControl2.Location = New System.Drawing.Point(20, 285)
        GroupControl2.Name = "GroupControl2"
        GroupControl2.Size = New System.Drawing.Size(676, 75)
        GroupControl2.TabIndex = 63
        GroupControl2.Text = "File Editing Workflow Options"
        Label31.BackColor = System.Drawing.Color.Transparent
        Label31.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label31.Location = New System.Drawing.Point(22, 52)
        Label31.Name = "Label31"
        Label31.Size = New System.Drawing.Size(548, 16)
        Label31.TabIndex = 77
        Label31.Text = "Control-Edit Copies Image to Working Directory before Editing"
        Label30.BackColor = System.Drawing.Color.Transparent
        Label30.Location = New System.Drawing.Point(22, 29)
        Label30.Name = "Label30"
        Label30.Size = New System.Drawing.Size(154, 23)
        Label30.TabIndex = 76
        Label30.Text = "Working Edit Directory:"
        lblWorkingDirectory.BackColor = System.Drawing.Color.Transparent
        lblWorkingDirectory.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        lblWorkingDirectory.Location = New System.Drawing.Point(192, 29)
        lblWorkingDirectory.Name = "lblWorkingDirectory"
        lblWorkingDirectory.Size = New System.Drawing.Size(416, 23)
        lblWorkingDirectory.TabIndex = 75
        lblWorkingDirectory.Text = "(default)"
        btnBrowseWorkingDirectory.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        btnBrowseWorkingDirectory.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        btnBrowseWorkingDirectory.Appearance.Options.UseFont = True
        btnBrowseWorkingDirectory.Appearance.Options.UseForeColor = True
        btnBrowseWorkingDirectory.Cursor = System.Windows.Forms.Cursors.Default
        btnBrowseWorkingDirectory.Image = CType(resources.GetObject("btnBrowseWorkingDirectory.Image"), System.Drawing.Image)
        btnBrowseWorkingDirectory.Location = New System.Drawing.Point(632, 32)
        btnBrowseWorkingDirectory.Name = "btnBrowseWorkingDirectory"
        btnBrowseWorkingDirectory.RightToLeft = System.Windows.Forms.RightToLeft.No
        btnBrowseWorkingDirectory.Size = New System.Drawing.Size(27, 26)
        btnBrowseWorkingDirectory.TabIndex = 63
        btnBrowseWorkingDirectory.Tag = "4"
        Frame7.Appearance.BackColor = System.Drawing.SystemColors.Control
        Frame7.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Frame7.Appearance.Options.UseBackColor = True
        Frame7.Appearance.Options.UseForeColor = True
        Frame7.Controls.Add(txtEditorLocation6)
        Frame7.Controls.Add(lblEdit6)
        Frame7.Controls.Add(txtEditorName6)
        Frame7.Controls.Add(btnEditorLocation6)
        Frame7.Controls.Add(txtEditorLocation5)
        Frame7.Controls.Add(lblEditor5)
        Frame7.Controls.Add(txtEditorName5)
        Frame7.Controls.Add(btnEditorLocation5)
        Frame7.Controls.Add(txtEditorLocation4)
        Frame7.Controls.Add(txtEditorLocation3)
        Frame7.Controls.Add(txtEditorLocation2)
        Frame7.Controls.Add(txtEditorLocation1)
        Frame7.Controls.Add(Label21)
        Frame7.Controls.Add(Label20)
        Frame7.Controls.Add(Label19)
        Frame7.Controls.Add(Label18)
        Frame7.Controls.Add(Label17)
        Frame7.Controls.Add(Label7)
        Frame7.Controls.Add(txtEditorName4)
        Frame7.Controls.Add(btnEditorLocation4)
        Frame7.Controls.Add(txtEditorName3)
        Frame7.Controls.Add(btnEditorLocation3)
        Frame7.Controls.Add(txtEditorName2)
        Frame7.Controls.Add(btnEditorLocation2)
        Frame7.Controls.Add(txtEditorName1)
        Frame7.Controls.Add(btnEditorLocation1)
        Frame7.Location = New System.Drawing.Point(20, 20)
        Frame7.Name = "Frame7"
        Frame7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Frame7.Size = New System.Drawing.Size(676, 250)
        Frame7.TabIndex = 52
        Frame7.Text = "Image Editor locations:"
        txtEditorLocation6.BackColor = System.Drawing.Color.Transparent
        txtEditorLocation6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        txtEditorLocation6.Location = New System.Drawing.Point(192, 207)
        txtEditorLocation6.Name = "txtEditorLocation6"
        txtEditorLocation6.Size = New System.Drawing.Size(416, 23)
        txtEditorLocation6.TabIndex = 82
        txtEditorLocation6.Text = "(default)"
        lblEdit6.BackColor = System.Drawing.Color.Transparent
        lblEdit6.Location = New System.Drawing.Point(10, 207)
        lblEdit6.Name = "lblEdit6"
        lblEdit6.Size = New System.Drawing.Size(16, 23)
        lblEdit6.TabIndex = 81
        lblEdit6.Text = "6."
        txtEditorName6.AcceptsReturn = True
        txtEditorName6.BackColor = System.Drawing.SystemColors.Window
        txtEditorName6.Cursor = System.Windows.Forms.Cursors.IBeam
        txtEditorName6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        txtEditorName6.ForeColor = System.Drawing.SystemColors.WindowText
        txtEditorName6.Location = New System.Drawing.Point(72, 207)
        txtEditorName6.MaxLength = 0
        txtEditorName6.Name = "txtEditorName6"
        txtEditorName6.RightToLeft = System.Windows.Forms.RightToLeft.No
        txtEditorName6.Size = New System.Drawing.Size(104, 20)
        txtEditorName6.TabIndex = 80
        txtEditorName6.Text = "Editor 6"
        btnEditorLocation6.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        btnEditorLocation6.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        btnEditorLocation6.Appearance.Options.UseFont = True
        btnEditorLocation6.Appearance.Options.UseForeColor = True
        btnEditorLocation6.Cursor = System.Windows.Forms.Cursors.Default
        btnEditorLocation6.Image = CType(resources.GetObject("btnEditorLocation6.Image"), System.Drawing.Image)
        btnEditorLocation6.Location = New System.Drawing.Point(632, 207)
        btnEditorLocation6.Name = "btnEditorLocation6"
        btnEditorLocation6.RightToLeft = System.Windows.Forms.RightToLeft.No
        btnEditorLocation6.Size = New System.Drawing.Size(27, 26)
        btnEditorLocation6.TabIndex = 79
        btnEditorLocation6.Tag = "6"
        txtEditorLocation5.BackColor = System.Drawing.Color.Transparent
        txtEditorLocation5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        txtEditorLocation5.Location = New System.Drawing.Point(194, 175)
        txtEditorLocation5.Name = "txtEditorLocation5"
        txtEditorLocation5.Size = New System.Drawing.Size(416, 23)
        txtEditorLocation5.TabIndex = 78
        txtEditorLocation5.Text = "(default)"
        lblEditor5.BackColor = System.Drawing.Color.Transparent
        lblEditor5.Location = New System.Drawing.Point(10, 175)
        lblEditor5.Name = "lblEditor5"
        lblEditor5.Size = New System.Drawing.Size(16, 23)
        lblEditor5.TabIndex = 77
        lblEditor5.Text = "5."
        txtEditorName5.AcceptsReturn = True
        txtEditorName5.BackColor = System.Drawing.SystemColors.Window
        txtEditorName5.Cursor = System.Windows.Forms.Cursors.IBeam
        txtEditorName5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        txtEditorName5.ForeColor = System.Drawing.SystemColors.WindowText
        txtEditorName5.Location = New System.Drawing.Point(74, 175)
        txtEditorName5.MaxLength = 0
        txtEditorName5.Name = "txtEditorName5"
        txtEditorName5.RightToLeft = System.Windows.Forms.RightToLeft.No
        txtEditorName5.Size = New System.Drawing.Size(104, 20)
        txtEditorName5.TabIndex = 76
        txtEditorName5.Text = "Editor 5"
        btnEditorLocation5.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        btnEditorLocation5.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        btnEditorLocation5.Appearance.Options.UseFont = True
        btnEditorLocation5.Appearance.Options.UseForeColor = True
        btnEditorLocation5.Cursor = System.Windows.Forms.Cursors.Default
        btnEditorLocation5.Image = CType(resources.GetObject("btnEditorLocation5.Image"), System.Drawing.Image)
        btnEditorLocation5.Location = New System.Drawing.Point(634, 175)
        btnEditorLocation5.Name = "btnEditorLocation5"
        btnEditorLocation5.RightToLeft = System.Windows.Forms.RightToLeft.No
        btnEditorLocation5.Size = New System.Drawing.Size(27, 26)
        btnEditorLocation5.TabIndex = 75
        btnEditorLocation5.Tag = "5"
        txtEditorLocation4.BackColor = System.Drawing.Color.Transparent
        txtEditorLocation4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        txtEditorLocation4.Location = New System.Drawing.Point(194, 143)
        txtEditorLocation4.Name = "txtEditorLocation4"
        txtEditorLocation4.Size = New System.Drawing.Size(416, 23)
        txtEditorLocation4.TabIndex = 74
        txtEditorLocation4.Text = "(default)"
        txtEditorLocation3.BackColor = System.Drawing.Color.Transparent
        txtEditorLocation3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        txtEditorLocation3.Location = New System.Drawing.Point(194, 111)
        txtEditorLocation3.Name = "txtEditorLocation3"
        txtEditorLocation3.Size = New System.Drawing.Size(416, 23)
        txtEditorLocation3.TabIndex = 73
        txtEditorLocation3.Text = "(default)"
        txtEditorLocation2.BackColor = System.Drawing.Color.Transparent
        txtEditorLocation2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        txtEditorLocation2.Location = New System.Drawing.Point(194, 78)
        txtEditorLocation2.Name = "txtEditorLocation2"
        txtEditorLocation2.Size = New System.Drawing.Size(416, 23)
        txtEditorLocation2.TabIndex = 72
        txtEditorLocation2.Text = "(default)"
        txtEditorLocation1.BackColor = System.Drawing.Color.Transparent
        txtEditorLocation1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        txtEditorLocation1.Location = New System.Drawing.Point(194, 47)
        txtEditorLocation1.Name = "txtEditorLocation1"
        txtEditorLocation1.Size = New System.Drawing.Size(416, 23)
        txtEditorLocation1.TabIndex = 71
        txtEditorLocation1.Text = "(default)"
        Label21.BackColor = System.Drawing.Color.Transparent
        Label21.Location = New System.Drawing.Point(10, 143)
        Label21.Name = "Label21"
        Label21.Size = New System.Drawing.Size(16, 23)
        Label21.TabIndex = 70
        Label21.Text = "4."
        Label20.BackColor = System.Drawing.Color.Transparent
        Label20.Location = New System.Drawing.Point(10, 111)
        Label20.Name = "Label20"
        Label20.Size = New System.Drawing.Size(16, 23)
        Label20.TabIndex = 69
        Label20.Text = "3."
        Label19.BackColor = System.Drawing.Color.Transparent
        Label19.Location = New System.Drawing.Point(10, 79)
        Label19.Name = "Label19"
        Label19.Size = New System.Drawing.Size(16, 23)
        Label19.TabIndex = 68
        Label19.Text = "2."
        Label18.BackColor = System.Drawing.Color.Transparent
        Label18.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label18.Location = New System.Drawing.Point(10, 47)
        Label18.Name = "Label18"
        Label18.Size = New System.Drawing.Size(64, 23)
        Label18.TabIndex = 67
        Label18.Text = "1. Default:"
        Label17.BackColor = System.Drawing.Color.Transparent
        Label17.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label17.Location = New System.Drawing.Point(184, 24)
        Label17.Name = "Label17"
        Label17.Size = New System.Drawing.Size(100, 23)
        Label17.TabIndex = 66
        Label17.Text = "Editor Location"
        Label7.BackColor = System.Drawing.Color.Transparent
        Label7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label7.Location = New System.Drawing.Point(40, 24)
        Label7.Name = "Label7"
        Label7.Size = New System.Drawing.Size(100, 23)
        Label7.TabIndex = 65
        Label7.Text = "Editor Name"
        txtEditorName4.AcceptsReturn = True
        txtEditorName4.BackColor = System.Drawing.SystemColors.Window
        txtEditorName4.Cursor = System.Windows.Forms.Cursors.IBeam
        txtEditorName4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        txtEditorName4.ForeColor = System.Drawing.SystemColors.WindowText
        txtEditorName4.Location = New System.Drawing.Point(74, 143)
        txtEditorName4.MaxLength = 0
        txtEditorName4.Name = "txtEditorName4"
        txtEditorName4.RightToLeft = System.Windows.Forms.RightToLeft.No
        txtEditorName4.Size = New System.Drawing.Size(104, 20)
        txtEditorName4.TabIndex = 64
        txtEditorName4.Text = "Editor 4"
        btnEditorLocation4.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        btnEditorLocation4.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        btnEditorLocation4.Appearance.Options.UseFont = True
        btnEditorLocation4.Appearance.Options.UseForeColor = True
        btnEditorLocation4.Cursor = System.Windows.Forms.Cursors.Default
        btnEditorLocation4.Image = CType(resources.GetObject("btnEditorLocation4.Image"), System.Drawing.Image)
        btnEditorLocation4.Location = New System.Drawing.Point(634, 143)
        btnEditorLocation4.Name = "btnEditorLocation4"
        btnEditorLocation4.RightToLeft = System.Windows.Forms.RightToLeft.No
        btnEditorLocation4.Size = New System.Drawing.Size(27, 26)
        btnEditorLocation4.TabIndex = 62
        btnEditorLocation4.Tag = "4"
        txtEditorName3.AcceptsReturn = True
        txtEditorName3.BackColor = System.Drawing.SystemColors.Window
        txtEditorName3.Cursor = System.Windows.Forms.Cursors.IBeam
        txtEditorName3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        txtEditorName3.ForeColor = System.Drawing.SystemColors.WindowText
        txtEditorName3.Location = New System.Drawing.Point(74, 111)
        txtEditorName3.MaxLength = 0
        txtEditorName3.Name = "txtEditorName3"
        txtEditorName3.RightToLeft = System.Windows.Forms.RightToLeft.No
        txtEditorName3.Size = New System.Drawing.Size(104, 20)
        txtEditorName3.TabIndex = 61
        txtEditorName3.Text = "Editor 3"
        btnEditorLocation3.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        btnEditorLocation3.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        btnEditorLocation3.Appearance.Options.UseFont = True
        btnEditorLocation3.Appearance.Options.UseForeColor = True
        btnEditorLocation3.Cursor = System.Windows.Forms.Cursors.Default
        btnEditorLocation3.Image = CType(resources.GetObject("btnEditorLocation3.Image"), System.Drawing.Image)
        btnEditorLocation3.Location = New System.Drawing.Point(634, 111)
        btnEditorLocation3.Name = "btnEditorLocation3"
        btnEditorLocation3.RightToLeft = System.Windows.Forms.RightToLeft.No
        btnEditorLocation3.Size = New System.Drawing.Size(27, 26)
        btnEditorLocation3.TabIndex = 59
        btnEditorLocation3.Tag = "3"
        txtEditorName2.AcceptsReturn = True
        txtEditorName2.BackColor = System.Drawing.SystemColors.Window
        txtEditorName2.Cursor = System.Windows.Forms.Cursors.IBeam
        txtEditorName2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        txtEditorName2.ForeColor = System.Drawing.SystemColors.WindowText
        txtEditorName2.Location = New System.Drawing.Point(74, 79)
        txtEditorName2.MaxLength = 0
        txtEditorName2.Name = "txtEditorName2"
        txtEditorName2.RightToLeft = System.Windows.Forms.RightToLeft.No
        txtEditorName2.Size = New System.Drawing.Size(104, 20)
        txtEditorName2.TabIndex = 58
        txtEditorName2.Text = "Editor 2"
        btnEditorLocation2.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        btnEditorLocation2.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        btnEditorLocation2.Appearance.Options.UseFont = True
        btnEditorLocation2.Appearance.Options.UseForeColor = True
        btnEditorLocation2.Cursor = System.Windows.Forms.Cursors.Default
        btnEditorLocation2.Image = CType(resources.GetObject("btnEditorLocation2.Image"), System.Drawing.Image)
        btnEditorLocation2.Location = New System.Drawing.Point(634, 79)
        btnEditorLocation2.Name = "btnEditorLocation2"
        btnEditorLocation2.RightToLeft = System.Windows.Forms.RightToLeft.No
        btnEditorLocation2.Size = New System.Drawing.Size(27, 26)
        btnEditorLocation2.TabIndex = 56
        btnEditorLocation2.Tag = "2"
        txtEditorName1.AcceptsReturn = True
        txtEditorName1.BackColor = System.Drawing.SystemColors.Window
        txtEditorName1.Cursor = System.Windows.Forms.Cursors.IBeam
        txtEditorName1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        txtEditorName1.ForeColor = System.Drawing.SystemColors.WindowText
        txtEditorName1.Location = New System.Drawing.Point(74, 47)
        txtEditorName1.MaxLength = 0
        txtEditorName1.Name = "txtEditorName1"
        txtEditorName1.RightToLeft = System.Windows.Forms.RightToLeft.No
        txtEditorName1.Size = New System.Drawing.Size(104, 20)
        txtEditorName1.TabIndex = 55
        txtEditorName1.Text = "Editor 1"
        btnEditorLocation1.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        btnEditorLocation1.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        btnEditorLocation1.Appearance.Options.UseFont = True
        btnEditorLocation1.Appearance.Options.UseForeColor = True
        btnEditorLocation1.Cursor = System.Windows.Forms.Cursors.Default
        btnEditorLocation1.Image = CType(resources.GetObject("btnEditorLocation1.Image"), System.Drawing.Image)
        btnEditorLocation1.Location = New System.Drawing.Point(634, 47)
        btnEditorLocation1.Name = "btnEditorLocation1"
        btnEditorLocation1.RightToLeft = System.Windows.Forms.RightToLeft.No
        btnEditorLocation1.Size = New System.Drawing.Size(27, 26)
        btnEditorLocation1.TabIndex = 53
        btnEditorLocation1.Tag = "1"
        Frame8.Appearance.BackColor = System.Drawing.SystemColors.Control
        Frame8.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Frame8.Appearance.Options.UseBackColor = True
        Frame8.Appearance.Options.UseForeColor = True
        Frame8.Controls.Add(Label5)
        Frame8.Controls.Add(txtNEFEditorLocation)
        Frame8.Controls.Add(btnNEFEditorLocation)
        Frame8.Controls.Add(_optNEFEditor_0)
        Frame8.Controls.Add(_optNEFEditor_1)
        Frame8.Controls.Add(_optNEFEditor_2)
        Frame8.Controls.Add(_Label1_1)
        Frame8.Location = New System.Drawing.Point(33, 353)
        Frame8.Name = "Frame8"
        Frame8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Frame8.Size = New System.Drawing.Size(640, 123)
        Frame8.TabIndex = 62
        Frame8.Text = "Primary Raw file Editor:"
        Frame8.Visible = False
        Label5.BackColor = System.Drawing.Color.Transparent
        Label5.Location = New System.Drawing.Point(140, 91)
        Label5.Name = "Label5"
        Label5.Size = New System.Drawing.Size(400, 20)
        Label5.TabIndex = 69
        Label5.Text = "Ctl-E will edit using your primary editor, Ctl-Shift-E uses the alternate."
        txtNEFEditorLocation.AcceptsReturn = True
        txtNEFEditorLocation.BackColor = System.Drawing.SystemColors.Window
        txtNEFEditorLocation.Cursor = System.Windows.Forms.Cursors.IBeam
        txtNEFEditorLocation.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        txtNEFEditorLocation.ForeColor = System.Drawing.SystemColors.WindowText
        txtNEFEditorLocation.Location = New System.Drawing.Point(120, 59)
        txtNEFEditorLocation.MaxLength = 0
        txtNEFEditorLocation.Name = "txtNEFEditorLocation"
        txtNEFEditorLocation.RightToLeft = System.Windows.Forms.RightToLeft.No
        txtNEFEditorLocation.Size = New System.Drawing.Size(437, 20)
        txtNEFEditorLocation.TabIndex = 67
        txtNEFEditorLocation.Text = "(default)"
        txtNEFEditorLocation.Visible = False
        btnNEFEditorLocation.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        btnNEFEditorLocation.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        btnNEFEditorLocation.Appearance.Options.UseFont = True
        btnNEFEditorLocation.Appearance.Options.UseForeColor = True
        btnNEFEditorLocation.Cursor = System.Windows.Forms.Cursors.Default
        btnNEFEditorLocation.Image = CType(resources.GetObject("btnNEFEditorLocation.Image"), System.Drawing.Image)
        btnNEFEditorLocation.Location = New System.Drawing.Point(573, 59)
        btnNEFEditorLocation.Name = "btnNEFEditorLocation"
        btnNEFEditorLocation.RightToLeft = System.Windows.Forms.RightToLeft.No
        btnNEFEditorLocation.Size = New System.Drawing.Size(34, 26)
        btnNEFEditorLocation.TabIndex = 66
        btnNEFEditorLocation.Visible = False
        _optNEFEditor_0.BackColor = System.Drawing.Color.Transparent
        _optNEFEditor_0.Cursor = System.Windows.Forms.Cursors.Default
        _optNEFEditor_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _optNEFEditor_0.ForeColor = System.Drawing.SystemColors.ControlText
        optNEFEditor.SetIndex(_optNEFEditor_0, CType(0, Short))
        _optNEFEditor_0.Location = New System.Drawing.Point(27, 28)
        _optNEFEditor_0.Name = "_optNEFEditor_0"
        _optNEFEditor_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        _optNEFEditor_0.Size = New System.Drawing.Size(153, 28)
        _optNEFEditor_0.TabIndex = 65
        _optNEFEditor_0.TabStop = True
        _optNEFEditor_0.Text = "Photoshop CS Scripting"
        _optNEFEditor_0.UseVisualStyleBackColor = False
        _optNEFEditor_1.BackColor = System.Drawing.Color.Transparent
        _optNEFEditor_1.Cursor = System.Windows.Forms.Cursors.Default
        _optNEFEditor_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _optNEFEditor_1.ForeColor = System.Drawing.SystemColors.ControlText
        optNEFEditor.SetIndex(_optNEFEditor_1, CType(1, Short))
        _optNEFEditor_1.Location = New System.Drawing.Point(205, 28)
        _optNEFEditor_1.Name = "_optNEFEditor_1"
        _optNEFEditor_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        _optNEFEditor_1.Size = New System.Drawing.Size(295, 28)
        _optNEFEditor_1.TabIndex = 64
        _optNEFEditor_1.TabStop = True
        _optNEFEditor_1.Text = "Windows default (Use for Nikon Capture, Bibble)"
        _optNEFEditor_1.UseVisualStyleBackColor = False
        _optNEFEditor_2.BackColor = System.Drawing.Color.Transparent
        _optNEFEditor_2.Cursor = System.Windows.Forms.Cursors.Default
        _optNEFEditor_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _optNEFEditor_2.ForeColor = System.Drawing.SystemColors.ControlText
        optNEFEditor.SetIndex(_optNEFEditor_2, CType(2, Short))
        _optNEFEditor_2.Location = New System.Drawing.Point(527, 26)
        _optNEFEditor_2.Name = "_optNEFEditor_2"
        _optNEFEditor_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        _optNEFEditor_2.Size = New System.Drawing.Size(106, 28)
        _optNEFEditor_2.TabIndex = 63
        _optNEFEditor_2.TabStop = True
        _optNEFEditor_2.Text = "Other (below):"
        _optNEFEditor_2.UseVisualStyleBackColor = False
        _optNEFEditor_2.Visible = False
        _Label1_1.BackColor = System.Drawing.Color.Transparent
        _Label1_1.Cursor = System.Windows.Forms.Cursors.Default
        _Label1_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _Label1_1.ForeColor = System.Drawing.SystemColors.ControlText
        Label1.SetIndex(_Label1_1, CType(1, Short))
        _Label1_1.Location = New System.Drawing.Point(27, 59)
        _Label1_1.Name = "_Label1_1"
        _Label1_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Label1_1.Size = New System.Drawing.Size(86, 17)
        _Label1_1.TabIndex = 68
        _Label1_1.Text = "NEF Processor:"
        _Label1_1.TextAlign = System.Drawing.ContentAlignment.TopRight
        _Label1_1.Visible = False
        _tbsOptions_TabPage7.BackColor = System.Drawing.Color.Transparent
        _tbsOptions_TabPage7.Controls.Add(Frame2)
        _tbsOptions_TabPage7.Controls.Add(editBackgroundColor)
        _tbsOptions_TabPage7.Controls.Add(Label9)
        _tbsOptions_TabPage7.Controls.Add(GroupBox2)
        _tbsOptions_TabPage7.Controls.Add(GroupBox1)
        _tbsOptions_TabPage7.Controls.Add(Frame12)
        _tbsOptions_TabPage7.Location = New System.Drawing.Point(4, 22)
        _tbsOptions_TabPage7.Name = "_tbsOptions_TabPage7"
        _tbsOptions_TabPage7.Size = New System.Drawing.Size(709, 380)
        _tbsOptions_TabPage7.TabIndex = 7
        _tbsOptions_TabPage7.Text = "Display"
        Frame2.Appearance.BackColor = System.Drawing.SystemColors.Control
        Frame2.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Frame2.Appearance.Options.UseBackColor = True
        Frame2.Appearance.Options.UseForeColor = True
        Frame2.Controls.Add(editSplashImage)
        Frame2.Controls.Add(Label10)
        Frame2.Controls.Add(editBackgroundImage)
        Frame2.Controls.Add(Label8)
        Frame2.Location = New System.Drawing.Point(24, 232)
        Frame2.Name = "Frame2"
        Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Frame2.Size = New System.Drawing.Size(320, 128)
        Frame2.TabIndex = 131
        Frame2.Text = "Background images"
        editSplashImage.EditValue = "(no splash image set)"
        editSplashImage.Location = New System.Drawing.Point(8, 96)
        editSplashImage.Name = "editSplashImage"
        editSplashImage.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(), New DevExpress.XtraEditors.Controls.EditorButton(Global.DevExpress.XtraEditors.Controls.ButtonPredefines.Delete)})
        editSplashImage.Size = New System.Drawing.Size(304, 20)
        editSplashImage.TabIndex = 37
        editSplashImage.Visible = False
        Label10.BackColor = System.Drawing.Color.Transparent
        Label10.Location = New System.Drawing.Point(8, 80)
        Label10.Name = "Label10"
        Label10.Size = New System.Drawing.Size(240, 13)
        Label10.TabIndex = 36
        Label10.Text = "Splash Screen Image:"
        Label10.Visible = False
        editBackgroundImage.EditValue = "(no background image set)"
        editBackgroundImage.Location = New System.Drawing.Point(8, 48)
        editBackgroundImage.Name = "editBackgroundImage"
        editBackgroundImage.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(), New DevExpress.XtraEditors.Controls.EditorButton(Global.DevExpress.XtraEditors.Controls.ButtonPredefines.Delete)})
        editBackgroundImage.Size = New System.Drawing.Size(304, 20)
        editBackgroundImage.TabIndex = 34
        editBackgroundImage.Visible = False
        Label8.BackColor = System.Drawing.Color.Transparent
        Label8.Location = New System.Drawing.Point(8, 24)
        Label8.Name = "Label8"
        Label8.Size = New System.Drawing.Size(296, 13)
        Label8.TabIndex = 29
        Label8.Text = "Backround Image: (press the X to clear)"
        Label8.Visible = False
        editBackgroundColor.EditValue = Global.System.Drawing.SystemColors.Control
        editBackgroundColor.Location = New System.Drawing.Point(200, 336)
        editBackgroundColor.Name = "editBackgroundColor"
        editBackgroundColor.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(Global.DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        editBackgroundColor.Size = New System.Drawing.Size(120, 20)
        editBackgroundColor.TabIndex = 130
        editBackgroundColor.Visible = False
        Label9.BackColor = System.Drawing.Color.Transparent
        Label9.Location = New System.Drawing.Point(56, 328)
        Label9.Name = "Label9"
        Label9.Size = New System.Drawing.Size(133, 20)
        Label9.TabIndex = 129
        Label9.Text = "Background Color:"
        Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Label9.Visible = False
        GroupBox2.Controls.Add(btnLightTableFontColor)
        GroupBox2.Controls.Add(Label24)
        GroupBox2.Controls.Add(btnLightTableSelected)
        GroupBox2.Controls.Add(Label23)
        GroupBox2.Controls.Add(Label22)
    End Sub
#End Region
End Class
