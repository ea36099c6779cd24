Partial Friend Class frmOptions
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOptions))
        Dim GridLevelNode1 As DevExpress.XtraGrid.GridLevelNode = New DevExpress.XtraGrid.GridLevelNode
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.btnLightTableBackground)
        Me.GroupBox2.Controls.Add(Me.btnLTFont)
        Me.GroupBox2.Controls.Add(Me.lblLTFont)
        Me.GroupBox2.Location = New System.Drawing.Point(360, 232)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(326, 136)
        Me.GroupBox2.TabIndex = 128
        Me.GroupBox2.Text = "Light Table Display"
        Me.btnLightTableFontColor.EditValue = System.Drawing.Color.Empty
        Me.btnLightTableFontColor.Location = New System.Drawing.Point(127, 104)
        Me.btnLightTableFontColor.Name = "btnLightTableFontColor"
        Me.btnLightTableFontColor.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.btnLightTableFontColor.Size = New System.Drawing.Size(191, 20)
        Me.btnLightTableFontColor.TabIndex = 8
        Me.Label24.Location = New System.Drawing.Point(33, 104)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(80, 16)
        Me.Label24.TabIndex = 7
        Me.Label24.Text = "Font Color:"
        Me.btnLightTableSelected.EditValue = System.Drawing.Color.Empty
        Me.btnLightTableSelected.Location = New System.Drawing.Point(128, 78)
        Me.btnLightTableSelected.Name = "btnLightTableSelected"
        Me.btnLightTableSelected.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.btnLightTableSelected.Size = New System.Drawing.Size(192, 20)
        Me.btnLightTableSelected.TabIndex = 6
        Me.Label23.Location = New System.Drawing.Point(32, 78)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(80, 16)
        Me.Label23.TabIndex = 5
        Me.Label23.Text = "Selection:"
        Me.Label22.Location = New System.Drawing.Point(32, 52)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(80, 15)
        Me.Label22.TabIndex = 4
        Me.Label22.Text = "Background:"
        Me.Label3.Location = New System.Drawing.Point(32, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(32, 16)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Font:"
        Me.btnLightTableBackground.EditValue = System.Drawing.Color.Empty
        Me.btnLightTableBackground.Location = New System.Drawing.Point(128, 52)
        Me.btnLightTableBackground.Name = "btnLightTableBackground"
        Me.btnLightTableBackground.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.btnLightTableBackground.Size = New System.Drawing.Size(192, 20)
        Me.btnLightTableBackground.TabIndex = 2
        Me.btnLTFont.Location = New System.Drawing.Point(260, 26)
        Me.btnLTFont.Name = "btnLTFont"
        Me.btnLTFont.Size = New System.Drawing.Size(62, 19)
        Me.btnLTFont.TabIndex = 1
        Me.btnLTFont.Text = "Font..."
        Me.lblLTFont.Location = New System.Drawing.Point(88, 26)
        Me.lblLTFont.Name = "lblLTFont"
        Me.lblLTFont.Size = New System.Drawing.Size(152, 19)
        Me.lblLTFont.TabIndex = 0
        Me.lblLTFont.Text = "Font: "
        Me.GroupBox1.Controls.Add(Me.CheckBox10)
        Me.GroupBox1.Controls.Add(Me.CheckBox9)
        Me.GroupBox1.Controls.Add(Me.CheckBox8)
        Me.GroupBox1.Controls.Add(Me.chkGlyphRaw)
        Me.GroupBox1.Controls.Add(Me.chkGlyphAudio)
        Me.GroupBox1.Controls.Add(Me.chkGlyphTone)
        Me.GroupBox1.Controls.Add(Me.chkGlyphEComp)
        Me.GroupBox1.Controls.Add(Me.chkGlyphFlash)
        Me.GroupBox1.Controls.Add(Me.chkGlyphLog)
        Me.GroupBox1.Controls.Add(Me.chkGlyphGPS)
        Me.GroupBox1.Controls.Add(Me.chkGlyphIPTC)
        Me.GroupBox1.Controls.Add(Me.chkGlyphEXIF)
        Me.GroupBox1.Location = New System.Drawing.Point(360, 16)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(333, 208)
        Me.GroupBox1.TabIndex = 127
        Me.GroupBox1.Text = "Info Icons to Display on Light Table Images"
        Me.CheckBox10.Location = New System.Drawing.Point(180, 156)
        Me.CheckBox10.Name = "CheckBox10"
        Me.CheckBox10.Size = New System.Drawing.Size(127, 18)
        Me.CheckBox10.TabIndex = 11
        Me.CheckBox10.Visible = False
        Me.CheckBox9.Location = New System.Drawing.Point(180, 130)
        Me.CheckBox9.Name = "CheckBox9"
        Me.CheckBox9.Size = New System.Drawing.Size(127, 18)
        Me.CheckBox9.TabIndex = 10
        Me.CheckBox9.Visible = False
        Me.CheckBox8.Location = New System.Drawing.Point(180, 104)
        Me.CheckBox8.Name = "CheckBox8"
        Me.CheckBox8.Size = New System.Drawing.Size(127, 18)
        Me.CheckBox8.TabIndex = 9
        Me.CheckBox8.Visible = False
        Me.chkGlyphRaw.Location = New System.Drawing.Point(180, 78)
        Me.chkGlyphRaw.Name = "chkGlyphRaw"
        Me.chkGlyphRaw.Properties.Caption = "Raw File Available"
        Me.chkGlyphRaw.Size = New System.Drawing.Size(127, 18)
        Me.chkGlyphRaw.TabIndex = 8
        Me.chkGlyphRaw.Tag = "Raw"
        Me.chkGlyphAudio.Location = New System.Drawing.Point(180, 52)
        Me.chkGlyphAudio.Name = "chkGlyphAudio"
        Me.chkGlyphAudio.Properties.Caption = "Audio File Available"
        Me.chkGlyphAudio.Size = New System.Drawing.Size(127, 18)
        Me.chkGlyphAudio.TabIndex = 7
        Me.chkGlyphAudio.Tag = "Audio"
        Me.chkGlyphTone.Location = New System.Drawing.Point(180, 26)
        Me.chkGlyphTone.Name = "chkGlyphTone"
        Me.chkGlyphTone.Properties.Caption = "Tone Setting"
        Me.chkGlyphTone.Size = New System.Drawing.Size(127, 18)
        Me.chkGlyphTone.TabIndex = 6
        Me.chkGlyphTone.Tag = "Tone"
        Me.chkGlyphEComp.Location = New System.Drawing.Point(27, 156)
        Me.chkGlyphEComp.Name = "chkGlyphEComp"
        Me.chkGlyphEComp.Properties.Caption = "Exposure Comp"
        Me.chkGlyphEComp.Size = New System.Drawing.Size(146, 18)
        Me.chkGlyphEComp.TabIndex = 5
        Me.chkGlyphEComp.Tag = "EComp"
        Me.chkGlyphFlash.Location = New System.Drawing.Point(27, 130)
        Me.chkGlyphFlash.Name = "chkGlyphFlash"
        Me.chkGlyphFlash.Properties.Caption = "Flash Used"
        Me.chkGlyphFlash.Size = New System.Drawing.Size(126, 18)
        Me.chkGlyphFlash.TabIndex = 4
        Me.chkGlyphFlash.Tag = "Flash"
        Me.chkGlyphLog.Location = New System.Drawing.Point(27, 104)
        Me.chkGlyphLog.Name = "chkGlyphLog"
        Me.chkGlyphLog.Properties.Caption = "Event Log"
        Me.chkGlyphLog.Size = New System.Drawing.Size(126, 18)
        Me.chkGlyphLog.TabIndex = 3
        Me.chkGlyphLog.Tag = "Log"
        Me.chkGlyphGPS.Location = New System.Drawing.Point(27, 78)
        Me.chkGlyphGPS.Name = "chkGlyphGPS"
        Me.chkGlyphGPS.Properties.Caption = "GPS"
        Me.chkGlyphGPS.Size = New System.Drawing.Size(126, 18)
        Me.chkGlyphGPS.TabIndex = 2
        Me.chkGlyphGPS.Tag = "GPS"
        Me.chkGlyphIPTC.Location = New System.Drawing.Point(27, 52)
        Me.chkGlyphIPTC.Name = "chkGlyphIPTC"
        Me.chkGlyphIPTC.Properties.Caption = "IPTC"
        Me.chkGlyphIPTC.Size = New System.Drawing.Size(126, 18)
        Me.chkGlyphIPTC.TabIndex = 1
        Me.chkGlyphIPTC.Tag = "IPTC"
        Me.chkGlyphEXIF.Location = New System.Drawing.Point(27, 26)
        Me.chkGlyphEXIF.Name = "chkGlyphEXIF"
        Me.chkGlyphEXIF.Properties.Caption = "EXIF"
        Me.chkGlyphEXIF.Size = New System.Drawing.Size(126, 18)
        Me.chkGlyphEXIF.TabIndex = 0
        Me.chkGlyphEXIF.Tag = "EXIF"
        Me.Frame12.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Frame12.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame12.Appearance.Options.UseBackColor = True
        Me.Frame12.Appearance.Options.UseForeColor = True
        Me.Frame12.Controls.Add(Me.gridPrioritiesControl)
        Me.Frame12.Location = New System.Drawing.Point(24, 16)
        Me.Frame12.Name = "Frame12"
        Me.Frame12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame12.Size = New System.Drawing.Size(320, 207)
        Me.Frame12.TabIndex = 126
        Me.Frame12.Text = "Set Labels && Colors for Priorities"
        GridLevelNode1.RelationName = "Level1"
        Me.gridPrioritiesControl.LevelTree.Nodes.AddRange(New DevExpress.XtraGrid.GridLevelNode() {GridLevelNode1})
        Me.gridPrioritiesControl.Location = New System.Drawing.Point(24, 24)
        Me.gridPrioritiesControl.MainView = Me.gridPriorities
        Me.gridPrioritiesControl.Name = "gridPrioritiesControl"
        Me.gridPrioritiesControl.Size = New System.Drawing.Size(280, 168)
        Me.gridPrioritiesControl.TabIndex = 128
        Me.gridPrioritiesControl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gridPriorities})
        Me.gridPriorities.Appearance.ColumnFilterButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.gridPriorities.Appearance.ColumnFilterButton.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.gridPriorities.Appearance.ColumnFilterButton.BorderColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.gridPriorities.Appearance.ColumnFilterButton.ForeColor = System.Drawing.Color.Gray
        Me.gridPriorities.Appearance.ColumnFilterButton.Options.UseBackColor = True
        Me.gridPriorities.Appearance.ColumnFilterButton.Options.UseBorderColor = True
        Me.gridPriorities.Appearance.ColumnFilterButton.Options.UseForeColor = True
        Me.gridPriorities.Appearance.ColumnFilterButtonActive.BackColor = System.Drawing.Color.LightGray
        Me.gridPriorities.Appearance.ColumnFilterButtonActive.BackColor2 = System.Drawing.Color.WhiteSmoke
        Me.gridPriorities.Appearance.ColumnFilterButtonActive.BorderColor = System.Drawing.Color.LightGray
        Me.gridPriorities.Appearance.ColumnFilterButtonActive.Options.UseBackColor = True
        Me.gridPriorities.Appearance.ColumnFilterButtonActive.Options.UseBorderColor = True
        Me.gridPriorities.Appearance.DetailTip.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.gridPriorities.Appearance.DetailTip.ForeColor = System.Drawing.Color.Black
        Me.gridPriorities.Appearance.DetailTip.Options.UseBackColor = True
        Me.gridPriorities.Appearance.DetailTip.Options.UseForeColor = True
        Me.gridPriorities.Appearance.Empty.BackColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.gridPriorities.Appearance.Empty.ForeColor = System.Drawing.Color.White
        Me.gridPriorities.Appearance.Empty.Options.UseBackColor = True
        Me.gridPriorities.Appearance.Empty.Options.UseForeColor = True
        Me.gridPriorities.Appearance.EvenRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.gridPriorities.Appearance.EvenRow.BackColor2 = System.Drawing.Color.GhostWhite
        Me.gridPriorities.Appearance.EvenRow.ForeColor = System.Drawing.Color.Black
        Me.gridPriorities.Appearance.EvenRow.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal
        Me.gridPriorities.Appearance.EvenRow.Options.UseBackColor = True
        Me.gridPriorities.Appearance.EvenRow.Options.UseForeColor = True
        Me.gridPriorities.Appearance.FilterCloseButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.gridPriorities.Appearance.FilterCloseButton.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(201, Byte), Integer), CType(CType(164, Byte), Integer))
        Me.gridPriorities.Appearance.FilterCloseButton.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.gridPriorities.Appearance.FilterCloseButton.ForeColor = System.Drawing.Color.Black
        Me.gridPriorities.Appearance.FilterCloseButton.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal
        Me.gridPriorities.Appearance.FilterCloseButton.Options.UseBackColor = True
        Me.gridPriorities.Appearance.FilterCloseButton.Options.UseBorderColor = True
        Me.gridPriorities.Appearance.FilterCloseButton.Options.UseForeColor = True
        Me.gridPriorities.Appearance.FilterPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(132, Byte), Integer), CType(CType(111, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.gridPriorities.Appearance.FilterPanel.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.gridPriorities.Appearance.FilterPanel.ForeColor = System.Drawing.Color.White
        Me.gridPriorities.Appearance.FilterPanel.Options.UseBackColor = True
        Me.gridPriorities.Appearance.FilterPanel.Options.UseForeColor = True
        Me.gridPriorities.Appearance.FixedLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(34, Byte), Integer))
        Me.gridPriorities.Appearance.FixedLine.ForeColor = System.Drawing.Color.Black
        Me.gridPriorities.Appearance.FixedLine.Options.UseBackColor = True
        Me.gridPriorities.Appearance.FixedLine.Options.UseForeColor = True
        Me.gridPriorities.Appearance.FocusedCell.BackColor = System.Drawing.Color.White
        Me.gridPriorities.Appearance.FocusedCell.ForeColor = System.Drawing.Color.Black
        Me.gridPriorities.Appearance.FocusedCell.Options.UseBackColor = True
        Me.gridPriorities.Appearance.FocusedCell.Options.UseForeColor = True
        Me.gridPriorities.Appearance.FocusedRow.BackColor = System.Drawing.Color.Teal
        Me.gridPriorities.Appearance.FocusedRow.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(50, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(178, Byte), Integer))
        Me.gridPriorities.Appearance.FocusedRow.ForeColor = System.Drawing.Color.White
        Me.gridPriorities.Appearance.FocusedRow.Options.UseBackColor = True
        Me.gridPriorities.Appearance.FocusedRow.Options.UseForeColor = True
        Me.gridPriorities.Appearance.FooterPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.gridPriorities.Appearance.FooterPanel.BorderColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.gridPriorities.Appearance.FooterPanel.ForeColor = System.Drawing.Color.Black
        Me.gridPriorities.Appearance.FooterPanel.Options.UseBackColor = True
        Me.gridPriorities.Appearance.FooterPanel.Options.UseBorderColor = True
        Me.gridPriorities.Appearance.FooterPanel.Options.UseForeColor = True
        Me.gridPriorities.Appearance.GroupButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.gridPriorities.Appearance.GroupButton.BorderColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.gridPriorities.Appearance.GroupButton.ForeColor = System.Drawing.Color.Black
        Me.gridPriorities.Appearance.GroupButton.Options.UseBackColor = True
        Me.gridPriorities.Appearance.GroupButton.Options.UseBorderColor = True
        Me.gridPriorities.Appearance.GroupButton.Options.UseForeColor = True
        Me.gridPriorities.Appearance.GroupFooter.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.gridPriorities.Appearance.GroupFooter.BorderColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.gridPriorities.Appearance.GroupFooter.ForeColor = System.Drawing.Color.Black
        Me.gridPriorities.Appearance.GroupFooter.Options.UseBackColor = True
        Me.gridPriorities.Appearance.GroupFooter.Options.UseBorderColor = True
        Me.gridPriorities.Appearance.GroupFooter.Options.UseForeColor = True
        Me.gridPriorities.Appearance.GroupPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(162, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(104, Byte), Integer))
        Me.gridPriorities.Appearance.GroupPanel.BackColor2 = System.Drawing.Color.White
        Me.gridPriorities.Appearance.GroupPanel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
        Me.gridPriorities.Appearance.GroupPanel.ForeColor = System.Drawing.Color.White
        Me.gridPriorities.Appearance.GroupPanel.Options.UseBackColor = True
        Me.gridPriorities.Appearance.GroupPanel.Options.UseFont = True
        Me.gridPriorities.Appearance.GroupPanel.Options.UseForeColor = True
        Me.gridPriorities.Appearance.GroupRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(162, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(104, Byte), Integer))
        Me.gridPriorities.Appearance.GroupRow.ForeColor = System.Drawing.Color.White
        Me.gridPriorities.Appearance.GroupRow.Options.UseBackColor = True
        Me.gridPriorities.Appearance.GroupRow.Options.UseForeColor = True
        Me.gridPriorities.Appearance.HeaderPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.gridPriorities.Appearance.HeaderPanel.BorderColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.gridPriorities.Appearance.HeaderPanel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
        Me.gridPriorities.Appearance.HeaderPanel.ForeColor = System.Drawing.Color.Black
        Me.gridPriorities.Appearance.HeaderPanel.Options.UseBackColor = True
        Me.gridPriorities.Appearance.HeaderPanel.Options.UseBorderColor = True
        Me.gridPriorities.Appearance.HeaderPanel.Options.UseFont = True
        Me.gridPriorities.Appearance.HeaderPanel.Options.UseForeColor = True
        Me.gridPriorities.Appearance.HideSelectionRow.BackColor = System.Drawing.Color.Gray
        Me.gridPriorities.Appearance.HideSelectionRow.ForeColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.gridPriorities.Appearance.HideSelectionRow.Options.UseBackColor = True
        Me.gridPriorities.Appearance.HideSelectionRow.Options.UseForeColor = True
        Me.gridPriorities.Appearance.HorzLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.gridPriorities.Appearance.HorzLine.ForeColor = System.Drawing.Color.FromArgb(CType(CType(162, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(104, Byte), Integer))
        Me.gridPriorities.Appearance.HorzLine.Options.UseBackColor = True
        Me.gridPriorities.Appearance.HorzLine.Options.UseForeColor = True
        Me.gridPriorities.Appearance.OddRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.gridPriorities.Appearance.OddRow.BackColor2 = System.Drawing.Color.White
        Me.gridPriorities.Appearance.OddRow.ForeColor = System.Drawing.Color.Black
        Me.gridPriorities.Appearance.OddRow.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.BackwardDiagonal
        Me.gridPriorities.Appearance.OddRow.Options.UseBackColor = True
        Me.gridPriorities.Appearance.OddRow.Options.UseForeColor = True
        Me.gridPriorities.Appearance.Preview.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.gridPriorities.Appearance.Preview.BackColor2 = System.Drawing.Color.White
        Me.gridPriorities.Appearance.Preview.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
        Me.gridPriorities.Appearance.Preview.ForeColor = System.Drawing.Color.Teal
        Me.gridPriorities.Appearance.Preview.Options.UseBackColor = True
        Me.gridPriorities.Appearance.Preview.Options.UseFont = True
        Me.gridPriorities.Appearance.Preview.Options.UseForeColor = True
        Me.gridPriorities.Appearance.Row.BackColor = System.Drawing.Color.White
        Me.gridPriorities.Appearance.Row.ForeColor = System.Drawing.Color.Black
        Me.gridPriorities.Appearance.Row.Options.UseBackColor = True
        Me.gridPriorities.Appearance.Row.Options.UseForeColor = True
        Me.gridPriorities.Appearance.RowSeparator.BackColor = System.Drawing.Color.White
        Me.gridPriorities.Appearance.RowSeparator.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.gridPriorities.Appearance.RowSeparator.ForeColor = System.Drawing.Color.Gray
        Me.gridPriorities.Appearance.RowSeparator.Options.UseBackColor = True
        Me.gridPriorities.Appearance.RowSeparator.Options.UseForeColor = True
        Me.gridPriorities.Appearance.SelectedRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.gridPriorities.Appearance.SelectedRow.ForeColor = System.Drawing.Color.White
        Me.gridPriorities.Appearance.SelectedRow.Options.UseBackColor = True
        Me.gridPriorities.Appearance.SelectedRow.Options.UseForeColor = True
        Me.gridPriorities.Appearance.VertLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.gridPriorities.Appearance.VertLine.ForeColor = System.Drawing.Color.FromArgb(CType(CType(162, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(104, Byte), Integer))
        Me.gridPriorities.Appearance.VertLine.Options.UseBackColor = True
        Me.gridPriorities.Appearance.VertLine.Options.UseForeColor = True
        Me.gridPriorities.GridControl = Me.gridPrioritiesControl
        Me.gridPriorities.Name = "gridPriorities"
        Me.gridPriorities.OptionsMenu.EnableColumnMenu = False
        Me.gridPriorities.OptionsMenu.EnableFooterMenu = False
        Me.gridPriorities.OptionsMenu.EnableGroupPanelMenu = False
        Me.gridPriorities.OptionsView.ShowDetailButtons = False
        Me.gridPriorities.OptionsView.ShowGroupPanel = False
        Me.gridPriorities.OptionsView.ShowVertLines = False
        Me._tbsOptions_TabPage6.Controls.Add(Me.Frame11)
        Me._tbsOptions_TabPage6.Controls.Add(Me.Frame10)
        Me._tbsOptions_TabPage6.Location = New System.Drawing.Point(4, 22)
        Me._tbsOptions_TabPage6.Name = "_tbsOptions_TabPage6"
        Me._tbsOptions_TabPage6.Size = New System.Drawing.Size(709, 380)
        Me._tbsOptions_TabPage6.TabIndex = 6
        Me._tbsOptions_TabPage6.Tag = "DP3"
        Me._tbsOptions_TabPage6.Text = "Raw Files"
        Me.Frame11.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Frame11.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame11.Appearance.Options.UseBackColor = True
        Me.Frame11.Appearance.Options.UseForeColor = True
        Me.Frame11.Controls.Add(Me.lblSharp)
        Me.Frame11.Controls.Add(Me.Label14)
        Me.Frame11.Controls.Add(Me.slideNEFSharpen)
        Me.Frame11.Controls.Add(Me.chkNEFAutoLevel)
        Me.Frame11.Location = New System.Drawing.Point(27, 117)
        Me.Frame11.Name = "Frame11"
        Me.Frame11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame11.Size = New System.Drawing.Size(613, 128)
        Me.Frame11.TabIndex = 117
        Me.Frame11.Text = "Other NEF file Options"
        Me.lblSharp.BackColor = System.Drawing.Color.Transparent
        Me.lblSharp.Location = New System.Drawing.Point(213, 59)
        Me.lblSharp.Name = "lblSharp"
        Me.lblSharp.Size = New System.Drawing.Size(74, 13)
        Me.lblSharp.TabIndex = 121
        Me.lblSharp.Text = "Sharp %"
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Location = New System.Drawing.Point(40, 52)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(160, 19)
        Me.Label14.TabIndex = 120
        Me.Label14.Text = "NEF Sharpening (0%-500%)"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkNEFAutoLevel.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkNEFAutoLevel.Location = New System.Drawing.Point(467, 85)
        Me.chkNEFAutoLevel.Name = "chkNEFAutoLevel"
        Me.chkNEFAutoLevel.Properties.Appearance.Options.UseBackColor = True
        Me.chkNEFAutoLevel.Properties.Appearance.Options.UseFont = True
        Me.chkNEFAutoLevel.Properties.Appearance.Options.UseForeColor = True
        Me.chkNEFAutoLevel.Properties.Caption = "Auto-Level NEF images"
        Me.chkNEFAutoLevel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkNEFAutoLevel.Size = New System.Drawing.Size(383, 18)
        Me.chkNEFAutoLevel.TabIndex = 118
        Me.Frame10.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Frame10.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame10.Appearance.Options.UseBackColor = True
        Me.Frame10.Appearance.Options.UseForeColor = True
        Me.Frame10.Controls.Add(Me.btnTagImages)
        Me.Frame10.Controls.Add(Me.btnImportTrackLog)
        Me.Frame10.Controls.Add(Me.btnColorBiasReset)
        Me.Frame10.Location = New System.Drawing.Point(27, 13)
        Me.Frame10.Name = "Frame10"
        Me.Frame10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame10.Size = New System.Drawing.Size(613, 91)
        Me.Frame10.TabIndex = 112
        Me.Frame10.Text = "GPS Import (Garmin currently supported)"
        Me.Frame10.Visible = False
        Me.btnTagImages.Location = New System.Drawing.Point(33, 59)
        Me.btnTagImages.Name = "btnTagImages"
        Me.btnTagImages.Size = New System.Drawing.Size(147, 18)
        Me.btnTagImages.TabIndex = 118
        Me.btnTagImages.Text = "Tag Images with Location"
        Me.btnImportTrackLog.Location = New System.Drawing.Point(33, 33)
        Me.btnImportTrackLog.Name = "btnImportTrackLog"
        Me.btnImportTrackLog.Size = New System.Drawing.Size(147, 18)
        Me.btnImportTrackLog.TabIndex = 117
        Me.btnImportTrackLog.Text = "Import Track Log"
        Me.btnColorBiasReset.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnColorBiasReset.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnColorBiasReset.Appearance.Options.UseFont = True
        Me.btnColorBiasReset.Appearance.Options.UseForeColor = True
        Me.btnColorBiasReset.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnColorBiasReset.Location = New System.Drawing.Point(467, 33)
        Me.btnColorBiasReset.Name = "btnColorBiasReset"
        Me.btnColorBiasReset.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnColorBiasReset.Size = New System.Drawing.Size(138, 43)
        Me.btnColorBiasReset.TabIndex = 116
        Me.btnColorBiasReset.Text = "Reset"
        Me._tbsOptions_TabPage4.BackColor = System.Drawing.Color.Transparent
        Me._tbsOptions_TabPage4.Controls.Add(Me.Frame1)
        Me._tbsOptions_TabPage4.Controls.Add(Me.Frame6)
        Me._tbsOptions_TabPage4.Controls.Add(Me.Frame5)
        Me._tbsOptions_TabPage4.Controls.Add(Me._Frame4_0)
        Me._tbsOptions_TabPage4.Location = New System.Drawing.Point(4, 22)
        Me._tbsOptions_TabPage4.Name = "_tbsOptions_TabPage4"
        Me._tbsOptions_TabPage4.Size = New System.Drawing.Size(709, 380)
        Me._tbsOptions_TabPage4.TabIndex = 4
        Me._tbsOptions_TabPage4.Text = "Color Profiles"
        Me.Frame1.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Appearance.Options.UseBackColor = True
        Me.Frame1.Appearance.Options.UseForeColor = True
        Me.Frame1.Controls.Add(Me._btnICCProfile_9)
        Me.Frame1.Controls.Add(Me.chk1DProfile)
        Me.Frame1.Controls.Add(Me._lblICCFile_9)
        Me.Frame1.Location = New System.Drawing.Point(16, 208)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(640, 52)
        Me.Frame1.TabIndex = 107
        Me.Frame1.Text = "ICC Profiles to use with Canon images:"
        Me._btnICCProfile_9.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._btnICCProfile_9.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me._btnICCProfile_9.Appearance.Options.UseFont = True
        Me._btnICCProfile_9.Appearance.Options.UseForeColor = True
        Me._btnICCProfile_9.Cursor = System.Windows.Forms.Cursors.Default
        Me._btnICCProfile_9.Image = CType(resources.GetObject("_btnICCProfile_9.Image"), System.Drawing.Image)
        Me._btnICCProfile_9.Location = New System.Drawing.Point(593, 20)
        Me._btnICCProfile_9.Name = "_btnICCProfile_9"
        Me._btnICCProfile_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._btnICCProfile_9.Size = New System.Drawing.Size(27, 24)
        Me._btnICCProfile_9.TabIndex = 110
        Me._btnICCProfile_9.Tag = "9"
        Me.chk1DProfile.Cursor = System.Windows.Forms.Cursors.Default
        Me.chk1DProfile.Location = New System.Drawing.Point(33, 26)
        Me.chk1DProfile.Name = "chk1DProfile"
        Me.chk1DProfile.Properties.Appearance.Options.UseBackColor = True
        Me.chk1DProfile.Properties.Appearance.Options.UseFont = True
        Me.chk1DProfile.Properties.Appearance.Options.UseForeColor = True
        Me.chk1DProfile.Properties.Caption = "Tag Canon JPEGs:"
        Me.chk1DProfile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chk1DProfile.Size = New System.Drawing.Size(119, 18)
        Me.chk1DProfile.TabIndex = 108
        Me._lblICCFile_9.BackColor = System.Drawing.Color.Transparent
        Me._lblICCFile_9.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblICCFile_9.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblICCFile_9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblICCFile.SetIndex(Me._lblICCFile_9, CType(9, Short))
        Me._lblICCFile_9.Location = New System.Drawing.Point(160, 26)
        Me._lblICCFile_9.Name = "_lblICCFile_9"
        Me._lblICCFile_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblICCFile_9.Size = New System.Drawing.Size(414, 20)
        Me._lblICCFile_9.TabIndex = 109
        Me._lblICCFile_9.Text = "(profile filename)"
        Me.Frame6.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Frame6.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame6.Appearance.Options.UseBackColor = True
        Me.Frame6.Appearance.Options.UseForeColor = True
        Me.Frame6.Controls.Add(Me._btnICCProfile_7)
        Me.Frame6.Controls.Add(Me._lblICCFile_7)
        Me.Frame6.Controls.Add(Me._lblICCFile_6)
        Me.Frame6.Controls.Add(Me._lblICCProfile_7)
        Me.Frame6.Controls.Add(Me._lblICCProfile_6)
        Me.Frame6.Location = New System.Drawing.Point(16, 24)
        Me.Frame6.Name = "Frame6"
        Me.Frame6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame6.Size = New System.Drawing.Size(640, 78)
        Me.Frame6.TabIndex = 75
        Me.Frame6.Text = "Output Profiles (set your monitor profile in Windows)"
        Me._btnICCProfile_7.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._btnICCProfile_7.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me._btnICCProfile_7.Appearance.Options.UseFont = True
        Me._btnICCProfile_7.Appearance.Options.UseForeColor = True
        Me._btnICCProfile_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._btnICCProfile_7.Image = CType(resources.GetObject("_btnICCProfile_7.Image"), System.Drawing.Image)
        Me._btnICCProfile_7.Location = New System.Drawing.Point(593, 46)
        Me._btnICCProfile_7.Name = "_btnICCProfile_7"
        Me._btnICCProfile_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._btnICCProfile_7.Size = New System.Drawing.Size(24, 21)
        Me._btnICCProfile_7.TabIndex = 81
        Me._btnICCProfile_7.Tag = "7"
        Me._lblICCFile_7.BackColor = System.Drawing.Color.Transparent
        Me._lblICCFile_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblICCFile_7.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblICCFile_7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblICCFile.SetIndex(Me._lblICCFile_7, CType(7, Short))
        Me._lblICCFile_7.Location = New System.Drawing.Point(160, 46)
        Me._lblICCFile_7.Name = "_lblICCFile_7"
        Me._lblICCFile_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblICCFile_7.Size = New System.Drawing.Size(425, 17)
        Me._lblICCFile_7.TabIndex = 79
        Me._lblICCFile_7.Text = "(profile filename)"
        Me._lblICCFile_6.BackColor = System.Drawing.Color.Transparent
        Me._lblICCFile_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblICCFile_6.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblICCFile_6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblICCFile.SetIndex(Me._lblICCFile_6, CType(6, Short))
        Me._lblICCFile_6.Location = New System.Drawing.Point(160, 20)
        Me._lblICCFile_6.Name = "_lblICCFile_6"
        Me._lblICCFile_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblICCFile_6.Size = New System.Drawing.Size(425, 17)
        Me._lblICCFile_6.TabIndex = 78
        Me._lblICCFile_6.Text = "(profile filename)"
        Me._lblICCProfile_7.BackColor = System.Drawing.Color.Transparent
        Me._lblICCProfile_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblICCProfile_7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblICCProfile_7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblICCProfile.SetIndex(Me._lblICCProfile_7, CType(7, Short))
        Me._lblICCProfile_7.Location = New System.Drawing.Point(40, 46)
        Me._lblICCProfile_7.Name = "_lblICCProfile_7"
        Me._lblICCProfile_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblICCProfile_7.Size = New System.Drawing.Size(100, 13)
        Me._lblICCProfile_7.TabIndex = 77
        Me._lblICCProfile_7.Text = "Proofing profile:"
        Me._lblICCProfile_7.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me._lblICCProfile_6.BackColor = System.Drawing.Color.Transparent
        Me._lblICCProfile_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblICCProfile_6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblICCProfile_6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblICCProfile.SetIndex(Me._lblICCProfile_6, CType(6, Short))
        Me._lblICCProfile_6.Location = New System.Drawing.Point(60, 20)
        Me._lblICCProfile_6.Name = "_lblICCProfile_6"
        Me._lblICCProfile_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblICCProfile_6.Size = New System.Drawing.Size(80, 17)
        Me._lblICCProfile_6.TabIndex = 76
        Me._lblICCProfile_6.Text = "Monitor profile:"
        Me._lblICCProfile_6.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Frame5.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Frame5.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Appearance.Options.UseBackColor = True
        Me.Frame5.Appearance.Options.UseForeColor = True
        Me.Frame5.Controls.Add(Me._btnICCProfile_5)
        Me.Frame5.Controls.Add(Me.chkD1Profile)
        Me.Frame5.Controls.Add(Me._btnICCProfile_2)
        Me.Frame5.Controls.Add(Me._lblICCFile_5)
        Me.Frame5.Controls.Add(Me._lblICCProfile_5)
        Me.Frame5.Controls.Add(Me._lblICCFile_2)
        Me.Frame5.Location = New System.Drawing.Point(16, 268)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame5.Size = New System.Drawing.Size(640, 84)
        Me.Frame5.TabIndex = 36
        Me.Frame5.Text = "ICC Profiles to use with Nikon D1 Classic"
        Me._btnICCProfile_5.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._btnICCProfile_5.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me._btnICCProfile_5.Appearance.Options.UseFont = True
        Me._btnICCProfile_5.Appearance.Options.UseForeColor = True
        Me._btnICCProfile_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._btnICCProfile_5.Image = CType(resources.GetObject("_btnICCProfile_5.Image"), System.Drawing.Image)
        Me._btnICCProfile_5.Location = New System.Drawing.Point(592, 48)
        Me._btnICCProfile_5.Name = "_btnICCProfile_5"
        Me._btnICCProfile_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._btnICCProfile_5.Size = New System.Drawing.Size(27, 24)
        Me._btnICCProfile_5.TabIndex = 74
        Me._btnICCProfile_5.Tag = "5"
        Me._btnICCProfile_5.Visible = False
        Me.chkD1Profile.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkD1Profile.Location = New System.Drawing.Point(53, 26)
        Me.chkD1Profile.Name = "chkD1Profile"
        Me.chkD1Profile.Properties.Appearance.Options.UseBackColor = True
        Me.chkD1Profile.Properties.Appearance.Options.UseFont = True
        Me.chkD1Profile.Properties.Appearance.Options.UseForeColor = True
        Me.chkD1Profile.Properties.Caption = "Tag D1 JPEGs:"
        Me.chkD1Profile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkD1Profile.Size = New System.Drawing.Size(100, 18)
        Me.chkD1Profile.TabIndex = 42
        Me._btnICCProfile_2.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._btnICCProfile_2.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me._btnICCProfile_2.Appearance.Options.UseFont = True
        Me._btnICCProfile_2.Appearance.Options.UseForeColor = True
        Me._btnICCProfile_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._btnICCProfile_2.Image = CType(resources.GetObject("_btnICCProfile_2.Image"), System.Drawing.Image)
        Me._btnICCProfile_2.Location = New System.Drawing.Point(593, 24)
        Me._btnICCProfile_2.Name = "_btnICCProfile_2"
        Me._btnICCProfile_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._btnICCProfile_2.Size = New System.Drawing.Size(24, 24)
        Me._btnICCProfile_2.TabIndex = 37
        Me._btnICCProfile_2.Tag = "2"
        Me._lblICCFile_5.BackColor = System.Drawing.Color.Transparent
        Me._lblICCFile_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblICCFile_5.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblICCFile_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblICCFile.SetIndex(Me._lblICCFile_5, CType(5, Short))
        Me._lblICCFile_5.Location = New System.Drawing.Point(160, 52)
        Me._lblICCFile_5.Name = "_lblICCFile_5"
        Me._lblICCFile_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblICCFile_5.Size = New System.Drawing.Size(413, 16)
        Me._lblICCFile_5.TabIndex = 73
        Me._lblICCFile_5.Text = "(profile filename)"
        Me._lblICCFile_5.Visible = False
        Me._lblICCProfile_5.BackColor = System.Drawing.Color.Transparent
        Me._lblICCProfile_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblICCProfile_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblICCProfile_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblICCProfile.SetIndex(Me._lblICCProfile_5, CType(5, Short))
        Me._lblICCProfile_5.Location = New System.Drawing.Point(27, 52)
        Me._lblICCProfile_5.Name = "_lblICCProfile_5"
        Me._lblICCProfile_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblICCProfile_5.Size = New System.Drawing.Size(120, 16)
        Me._lblICCProfile_5.TabIndex = 72
        Me._lblICCProfile_5.Text = "D1 Custom (for NEF):"
        Me._lblICCProfile_5.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me._lblICCProfile_5.Visible = False
        Me._lblICCFile_2.BackColor = System.Drawing.Color.Transparent
        Me._lblICCFile_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblICCFile_2.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblICCFile_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblICCFile.SetIndex(Me._lblICCFile_2, CType(2, Short))
        Me._lblICCFile_2.Location = New System.Drawing.Point(160, 26)
        Me._lblICCFile_2.Name = "_lblICCFile_2"
        Me._lblICCFile_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblICCFile_2.Size = New System.Drawing.Size(416, 18)
        Me._lblICCFile_2.TabIndex = 41
        Me._lblICCFile_2.Text = "(profile filename)"
        Me._Frame4_0.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me._Frame4_0.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Frame4_0.Appearance.Options.UseBackColor = True
        Me._Frame4_0.Appearance.Options.UseForeColor = True
    End Sub
#End Region
End Class
