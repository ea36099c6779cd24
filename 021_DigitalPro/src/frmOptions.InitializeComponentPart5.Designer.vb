Partial Class frmOptions
    Inherits DevExpress.XtraEditors.XtraForm

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart5()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOptions))
        Me._Frame4_0.Controls.Add(Me.chkNEFLinear)
        Me._Frame4_0.Controls.Add(Me._btnICCProfile_8)
        Me._Frame4_0.Controls.Add(Me._btnICCProfile_4)
        Me._Frame4_0.Controls.Add(Me._btnICCProfile_1)
        Me._Frame4_0.Controls.Add(Me._btnICCProfile_0)
        Me._Frame4_0.Controls.Add(Me._lblICCFile_8)
        Me._Frame4_0.Controls.Add(Me._lblICCProfile_8)
        Me._Frame4_0.Controls.Add(Me._lblICCFile_4)
        Me._Frame4_0.Controls.Add(Me._lblICCProfile_4)
        Me._Frame4_0.Controls.Add(Me._lblICCFile_1)
        Me._Frame4_0.Controls.Add(Me._lblICCFile_0)
        Me._Frame4_0.Controls.Add(Me._lblICCProfile_1)
        Me._Frame4_0.Controls.Add(Me._lblICCProfile_0)
        Me._Frame4_0.Location = New System.Drawing.Point(16, 119)
        Me._Frame4_0.Name = "_Frame4_0"
        Me._Frame4_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Frame4_0.Size = New System.Drawing.Size(640, 83)
        Me._Frame4_0.TabIndex = 31
        Me._Frame4_0.Text = "ICC Profiles to use with Nikon D1X, D1H and D100 (later" & _
            " cameras can embed automatically)"
        '
        'chkNEFLinear
        '
        Me.chkNEFLinear.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkNEFLinear.Location = New System.Drawing.Point(60, 124)
        Me.chkNEFLinear.Name = "chkNEFLinear"
        Me.chkNEFLinear.Properties.Appearance.Options.UseBackColor = True
        Me.chkNEFLinear.Properties.Appearance.Options.UseFont = True
        Me.chkNEFLinear.Properties.Appearance.Options.UseForeColor = True
        Me.chkNEFLinear.Properties.Caption = "Use Linear NEF profiles (based on linear target captures)"
        Me.chkNEFLinear.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkNEFLinear.Size = New System.Drawing.Size(313, 18)
        Me.chkNEFLinear.TabIndex = 124
        Me.chkNEFLinear.Visible = False
        '
        '_btnICCProfile_8
        '
        Me._btnICCProfile_8.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._btnICCProfile_8.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me._btnICCProfile_8.Appearance.Options.UseFont = True
        Me._btnICCProfile_8.Appearance.Options.UseForeColor = True
        Me._btnICCProfile_8.Cursor = System.Windows.Forms.Cursors.Default
        Me._btnICCProfile_8.Image = CType(resources.GetObject("_btnICCProfile_8.Image"), System.Drawing.Image)
        Me._btnICCProfile_8.Location = New System.Drawing.Point(593, 104)
        Me._btnICCProfile_8.Name = "_btnICCProfile_8"
        Me._btnICCProfile_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._btnICCProfile_8.Size = New System.Drawing.Size(34, 22)
        Me._btnICCProfile_8.TabIndex = 93
        Me._btnICCProfile_8.Tag = "8"
        Me._btnICCProfile_8.Visible = False
        '
        '_btnICCProfile_4
        '
        Me._btnICCProfile_4.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._btnICCProfile_4.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me._btnICCProfile_4.Appearance.Options.UseFont = True
        Me._btnICCProfile_4.Appearance.Options.UseForeColor = True
        Me._btnICCProfile_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._btnICCProfile_4.Image = CType(resources.GetObject("_btnICCProfile_4.Image"), System.Drawing.Image)
        Me._btnICCProfile_4.Location = New System.Drawing.Point(593, 78)
        Me._btnICCProfile_4.Name = "_btnICCProfile_4"
        Me._btnICCProfile_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._btnICCProfile_4.Size = New System.Drawing.Size(34, 20)
        Me._btnICCProfile_4.TabIndex = 71
        Me._btnICCProfile_4.Tag = "4"
        Me._btnICCProfile_4.Visible = False
        '
        '_btnICCProfile_1
        '
        Me._btnICCProfile_1.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._btnICCProfile_1.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me._btnICCProfile_1.Appearance.Options.UseFont = True
        Me._btnICCProfile_1.Appearance.Options.UseForeColor = True
        Me._btnICCProfile_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._btnICCProfile_1.Image = CType(resources.GetObject("_btnICCProfile_1.Image"), System.Drawing.Image)
        Me._btnICCProfile_1.Location = New System.Drawing.Point(592, 48)
        Me._btnICCProfile_1.Name = "_btnICCProfile_1"
        Me._btnICCProfile_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._btnICCProfile_1.Size = New System.Drawing.Size(32, 24)
        Me._btnICCProfile_1.TabIndex = 33
        Me._btnICCProfile_1.Tag = "1"
        '
        '_btnICCProfile_0
        '
        Me._btnICCProfile_0.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._btnICCProfile_0.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me._btnICCProfile_0.Appearance.Options.UseFont = True
        Me._btnICCProfile_0.Appearance.Options.UseForeColor = True
        Me._btnICCProfile_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._btnICCProfile_0.Image = CType(resources.GetObject("_btnICCProfile_0.Image"), System.Drawing.Image)
        Me._btnICCProfile_0.Location = New System.Drawing.Point(593, 20)
        Me._btnICCProfile_0.Name = "_btnICCProfile_0"
        Me._btnICCProfile_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._btnICCProfile_0.Size = New System.Drawing.Size(31, 28)
        Me._btnICCProfile_0.TabIndex = 32
        Me._btnICCProfile_0.Tag = "0"
        '
        '_lblICCFile_8
        '
        Me._lblICCFile_8.BackColor = System.Drawing.Color.Transparent
        Me._lblICCFile_8.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblICCFile_8.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblICCFile_8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblICCFile.SetIndex(Me._lblICCFile_8, CType(8, Short))
        Me._lblICCFile_8.Location = New System.Drawing.Point(160, 104)
        Me._lblICCFile_8.Name = "_lblICCFile_8"
        Me._lblICCFile_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblICCFile_8.Size = New System.Drawing.Size(425, 13)
        Me._lblICCFile_8.TabIndex = 92
        Me._lblICCFile_8.Text = "(profile filename)"
        Me._lblICCFile_8.Visible = False
        '
        '_lblICCProfile_8
        '
        Me._lblICCProfile_8.BackColor = System.Drawing.Color.Transparent
        Me._lblICCProfile_8.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblICCProfile_8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblICCProfile_8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblICCProfile.SetIndex(Me._lblICCProfile_8, CType(8, Short))
        Me._lblICCProfile_8.Location = New System.Drawing.Point(20, 104)
        Me._lblICCProfile_8.Name = "_lblICCProfile_8"
        Me._lblICCProfile_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblICCProfile_8.Size = New System.Drawing.Size(133, 13)
        Me._lblICCProfile_8.TabIndex = 91
        Me._lblICCProfile_8.Text = "D1H Custom (for NEF):"
        Me._lblICCProfile_8.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me._lblICCProfile_8.Visible = False
        '
        '_lblICCFile_4
        '
        Me._lblICCFile_4.BackColor = System.Drawing.Color.Transparent
        Me._lblICCFile_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblICCFile_4.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblICCFile_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblICCFile.SetIndex(Me._lblICCFile_4, CType(4, Short))
        Me._lblICCFile_4.Location = New System.Drawing.Point(160, 78)
        Me._lblICCFile_4.Name = "_lblICCFile_4"
        Me._lblICCFile_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblICCFile_4.Size = New System.Drawing.Size(425, 13)
        Me._lblICCFile_4.TabIndex = 70
        Me._lblICCFile_4.Text = "(profile filename)"
        Me._lblICCFile_4.Visible = False
        '
        '_lblICCProfile_4
        '
        Me._lblICCProfile_4.BackColor = System.Drawing.Color.Transparent
        Me._lblICCProfile_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblICCProfile_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblICCProfile_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblICCProfile.SetIndex(Me._lblICCProfile_4, CType(4, Short))
        Me._lblICCProfile_4.Location = New System.Drawing.Point(27, 78)
        Me._lblICCProfile_4.Name = "_lblICCProfile_4"
        Me._lblICCProfile_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblICCProfile_4.Size = New System.Drawing.Size(126, 13)
        Me._lblICCProfile_4.TabIndex = 69
        Me._lblICCProfile_4.Text = "D1X Custom (for NEF):"
        Me._lblICCProfile_4.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me._lblICCProfile_4.Visible = False
        '
        '_lblICCFile_1
        '
        Me._lblICCFile_1.BackColor = System.Drawing.Color.Transparent
        Me._lblICCFile_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblICCFile_1.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblICCFile_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblICCFile.SetIndex(Me._lblICCFile_1, CType(1, Short))
        Me._lblICCFile_1.Location = New System.Drawing.Point(160, 52)
        Me._lblICCFile_1.Name = "_lblICCFile_1"
        Me._lblICCFile_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblICCFile_1.Size = New System.Drawing.Size(425, 20)
        Me._lblICCFile_1.TabIndex = 40
        Me._lblICCFile_1.Text = "(profile filename)"
        '
        '_lblICCFile_0
        '
        Me._lblICCFile_0.BackColor = System.Drawing.Color.Transparent
        Me._lblICCFile_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblICCFile_0.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblICCFile_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblICCFile.SetIndex(Me._lblICCFile_0, CType(0, Short))
        Me._lblICCFile_0.Location = New System.Drawing.Point(160, 26)
        Me._lblICCFile_0.Name = "_lblICCFile_0"
        Me._lblICCFile_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblICCFile_0.Size = New System.Drawing.Size(420, 20)
        Me._lblICCFile_0.TabIndex = 39
        Me._lblICCFile_0.Text = "(profile filename)"
        '
        '_lblICCProfile_1
        '
        Me._lblICCProfile_1.BackColor = System.Drawing.Color.Transparent
        Me._lblICCProfile_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblICCProfile_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblICCProfile_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblICCProfile.SetIndex(Me._lblICCProfile_1, CType(1, Short))
        Me._lblICCProfile_1.Location = New System.Drawing.Point(20, 52)
        Me._lblICCProfile_1.Name = "_lblICCProfile_1"
        Me._lblICCProfile_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblICCProfile_1.Size = New System.Drawing.Size(133, 20)
        Me._lblICCProfile_1.TabIndex = 35
        Me._lblICCProfile_1.Text = "MODE 2 (Adobe RGB):"
        Me._lblICCProfile_1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_lblICCProfile_0
        '
        Me._lblICCProfile_0.BackColor = System.Drawing.Color.Transparent
        Me._lblICCProfile_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblICCProfile_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblICCProfile_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblICCProfile.SetIndex(Me._lblICCProfile_0, CType(0, Short))
        Me._lblICCProfile_0.Location = New System.Drawing.Point(20, 26)
        Me._lblICCProfile_0.Name = "_lblICCProfile_0"
        Me._lblICCProfile_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblICCProfile_0.Size = New System.Drawing.Size(133, 13)
        Me._lblICCProfile_0.TabIndex = 34
        Me._lblICCProfile_0.Text = "MODE I/III (sRGB):"
        Me._lblICCProfile_0.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_ctlFrames_2
        '
        Me._ctlFrames_2.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me._ctlFrames_2.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me._ctlFrames_2.Appearance.Options.UseBackColor = True
        Me._ctlFrames_2.Appearance.Options.UseForeColor = True
        Me._ctlFrames_2.Controls.Add(Me._ctlFrames_3)
        Me._ctlFrames_2.Controls.Add(Me._lblArray_3)
        Me._ctlFrames_2.Location = New System.Drawing.Point(-2271, 81)
        Me._ctlFrames_2.Name = "_ctlFrames_2"
        Me._ctlFrames_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._ctlFrames_2.Size = New System.Drawing.Size(1002, 411)
        Me._ctlFrames_2.TabIndex = 11
        Me._ctlFrames_2.Text = "Name and Address"
        '
        '_ctlFrames_3
        '
        Me._ctlFrames_3.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me._ctlFrames_3.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me._ctlFrames_3.Appearance.Options.UseBackColor = True
        Me._ctlFrames_3.Appearance.Options.UseForeColor = True
        Me._ctlFrames_3.Controls.Add(Me._lblArray_5)
        Me._ctlFrames_3.Location = New System.Drawing.Point(0, 0)
        Me._ctlFrames_3.Name = "_ctlFrames_3"
        Me._ctlFrames_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._ctlFrames_3.Size = New System.Drawing.Size(642, 411)
        Me._ctlFrames_3.TabIndex = 13
        Me._ctlFrames_3.Text = "Name and Address"
        '
        '_lblArray_5
        '
        Me._lblArray_5.BackColor = System.Drawing.SystemColors.Control
        Me._lblArray_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblArray_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblArray_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblArray.SetIndex(Me._lblArray_5, CType(5, Short))
        Me._lblArray_5.Location = New System.Drawing.Point(14, 219)
        Me._lblArray_5.Name = "_lblArray_5"
        Me._lblArray_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblArray_5.Size = New System.Drawing.Size(218, 29)
        Me._lblArray_5.TabIndex = 14
        Me._lblArray_5.Text = "File Cabinet Directory:"
        '
        '_lblArray_3
        '
        Me._lblArray_3.BackColor = System.Drawing.SystemColors.Control
        Me._lblArray_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblArray_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblArray_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblArray.SetIndex(Me._lblArray_3, CType(3, Short))
        Me._lblArray_3.Location = New System.Drawing.Point(14, 219)
        Me._lblArray_3.Name = "_lblArray_3"
        Me._lblArray_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblArray_3.Size = New System.Drawing.Size(218, 29)
        Me._lblArray_3.TabIndex = 12
        Me._lblArray_3.Text = "File Cabinet Directory:"
        '
        'cmdOK
        '
        Me.cmdOK.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Appearance.Options.UseFont = True
        Me.cmdOK.Appearance.Options.UseForeColor = True
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Location = New System.Drawing.Point(293, 436)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(103, 29)
        Me.cmdOK.TabIndex = 14
        Me.cmdOK.Tag = "1067"
        Me.cmdOK.Text = "OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Appearance.Options.UseFont = True
        Me.cmdCancel.Appearance.Options.UseForeColor = True
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(407, 436)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(100, 29)
        Me.cmdCancel.TabIndex = 16
        Me.cmdCancel.Tag = "1066"
        Me.cmdCancel.Text = "Cancel"
        '
        'cmdApply
        '
        Me.cmdApply.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdApply.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdApply.Appearance.Options.UseFont = True
        Me.cmdApply.Appearance.Options.UseForeColor = True
        Me.cmdApply.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdApply.Location = New System.Drawing.Point(540, 436)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdApply.Size = New System.Drawing.Size(108, 29)
        Me.cmdApply.TabIndex = 15
        Me.cmdApply.Tag = "1065"
        Me.cmdApply.Text = "&Apply"
        '
        'Appearance
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Appearance.Options.UseBackColor = True
        Me.Appearance.Options.UseFont = True
        '
        'frmOptions
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.AutoScroll = True
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(749, 499)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.tbsOptions)
        Me.Controls.Add(Me._ctlFrames_2)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdApply)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(4, 23)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOptions"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Tag = "1060"
        Me.Text = "DigitalPro: Options"

        CType(Me._ctlFrames_4, System.ComponentModel.ISupportInitialize).EndInit()
        Me._ctlFrames_4.ResumeLayout(False)
        CType(Me.frmImageQuality, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmImageQuality.ResumeLayout(False)
        CType(Me.chkGeneratePreviewsDuringLoad.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkUseRecycleBin.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkLoadCardExpress.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkBackgroundWriteMetadata.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkSettingMemoryMap.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMaxResults.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spinJPEGQualityWeb.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spinJPEGQuality.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.frmThumbnail, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmThumbnail.ResumeLayout(False)
        CType(Me.Frame9, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame9.ResumeLayout(False)
        Me.Frame9.PerformLayout()
        CType(Me.ctlCacheSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.slideNEFSharpen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbsOptions.ResumeLayout(False)
        Me._tbsOptions_TabPage0.ResumeLayout(False)
        CType(Me.ctlSync, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._ctlFrames_0, System.ComponentModel.ISupportInitialize).EndInit()
        Me._ctlFrames_0.ResumeLayout(False)
        Me._ctlFrames_0.PerformLayout()
        CType(Me.editLogo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me._tbsOptions_TabPage3.ResumeLayout(False)
        CType(Me.GroupControl3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl3.ResumeLayout(False)
        CType(Me.numberBackupDays.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkDisplayRatings.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkDisableUpdate.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkSplitPrintJobs.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl1.ResumeLayout(False)
        CType(Me.chkNoConfirm.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkHideExtensions.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkIgnoreCard.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numberLoupe.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numberTimer.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkIgnoreTHM.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Frame3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3.ResumeLayout(False)
        CType(Me.chkXMPWriteSidecars.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkDisplaySubCategories.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkPreserveTags.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkIPTCUrgency.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkAutoApplyIPTC.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me._tbsOptions_TabPage5.ResumeLayout(False)
        Me._tbsOptions_TabPage1.ResumeLayout(False)
        CType(Me.GroupControl4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl4.ResumeLayout(False)
        CType(Me.frameLiberty, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frameLiberty.ResumeLayout(False)
        CType(Me._ctlFrames_1, System.ComponentModel.ISupportInitialize).EndInit()
        Me._ctlFrames_1.ResumeLayout(False)
        Me._tbsOptions_TabPage2.ResumeLayout(False)
        CType(Me.GroupControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl2.ResumeLayout(False)
        CType(Me.Frame7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame7.ResumeLayout(False)
        Me.Frame7.PerformLayout()
        CType(Me.Frame8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame8.ResumeLayout(False)
        Me.Frame8.PerformLayout()
        Me._tbsOptions_TabPage7.ResumeLayout(False)
        CType(Me.Frame2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame2.ResumeLayout(False)
        CType(Me.editSplashImage.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.editBackgroundImage.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.editBackgroundColor.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.btnLightTableFontColor.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnLightTableSelected.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnLightTableBackground.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.CheckBox10.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CheckBox9.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CheckBox8.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkGlyphRaw.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkGlyphAudio.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkGlyphTone.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkGlyphEComp.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkGlyphFlash.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkGlyphLog.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkGlyphGPS.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkGlyphIPTC.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkGlyphEXIF.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Frame12, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame12.ResumeLayout(False)
        CType(Me.gridPrioritiesControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridPriorities, System.ComponentModel.ISupportInitialize).EndInit()
        Me._tbsOptions_TabPage6.ResumeLayout(False)
        CType(Me.Frame11, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame11.ResumeLayout(False)
        CType(Me.chkNEFAutoLevel.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Frame10, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame10.ResumeLayout(False)
        Me._tbsOptions_TabPage4.ResumeLayout(False)
        CType(Me.Frame1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame1.ResumeLayout(False)
        CType(Me.chk1DProfile.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Frame6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame6.ResumeLayout(False)
        CType(Me.Frame5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame5.ResumeLayout(False)
        CType(Me.chkD1Profile.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Frame4_0, System.ComponentModel.ISupportInitialize).EndInit()
        Me._Frame4_0.ResumeLayout(False)
        CType(Me.chkNEFLinear.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._ctlFrames_2, System.ComponentModel.ISupportInitialize).EndInit()
        Me._ctlFrames_2.ResumeLayout(False)
        CType(Me._ctlFrames_3, System.ComponentModel.ISupportInitialize).EndInit()
        Me._ctlFrames_3.ResumeLayout(False)
        CType(Me.Frame4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblArray, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblICCFile, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblICCProfile, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblPriority, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.optNEFEditor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.optThumbnailQuality, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
