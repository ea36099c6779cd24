Partial Class ctlIPTCEditor
    Inherits DevExpress.XtraEditors.XtraUserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmbPriority = New System.Windows.Forms.ComboBox
        Me.btnAddKeyword = New DevExpress.XtraEditors.SimpleButton
        Me._lblComments_29 = New System.Windows.Forms.Label
        Me.btnRemoveKeyword = New DevExpress.XtraEditors.SimpleButton
        Me.lblIPTCKeywords = New System.Windows.Forms.Label
        Me.txtIPTCCaption = New DevExpress.XtraEditors.MemoEdit
        Me.layoutIPTCFields = New DevExpress.XtraLayout.LayoutControl
        Me.lblIPTCGenre = New DevExpress.XtraEditors.TextEdit
        Me.lookupEditSubject = New DevExpress.XtraEditors.LookUpEdit
        Me.lookupEditScene = New DevExpress.XtraEditors.LookUpEdit
        Me.ctlIPTCDateTime = New DevExpress.XtraEditors.DateEdit
        Me.txtIPTCLocation = New DevExpress.XtraEditors.TextEdit
        Me.cmbRating = New System.Windows.Forms.ComboBox
        Me.lstIPTCKeywords = New System.Windows.Forms.ListBox
        Me.lblIPTCHeadline = New System.Windows.Forms.ComboBox
        Me.lblIPTCSpecialInstructions = New System.Windows.Forms.ComboBox
        Me.lblIPTCSource = New System.Windows.Forms.ComboBox
        Me.lblIPTCCaptionWriter = New System.Windows.Forms.ComboBox
        Me.lblIPTCCategory = New System.Windows.Forms.ComboBox
        Me.lblIPTCCity = New System.Windows.Forms.ComboBox
        Me.lblIPTCCountry1 = New System.Windows.Forms.ComboBox
        Me.lblIPTCCountry0 = New System.Windows.Forms.ComboBox
        Me.lblIPTCTransRef = New System.Windows.Forms.ComboBox
        Me.lblIPTCState = New System.Windows.Forms.ComboBox
        Me.lblIPTCObjectName = New System.Windows.Forms.ComboBox
        Me.lstIPTCCategories = New System.Windows.Forms.ListBox
        Me.btnCategories = New DevExpress.XtraEditors.SimpleButton
        Me.btnKeywords = New DevExpress.XtraEditors.SimpleButton
        Me.txtIPTCCreatorEmailWork = New DevExpress.XtraEditors.TextEdit
        Me.txtIPTCCreatorTelephone = New DevExpress.XtraEditors.TextEdit
        Me.txtIPTCCreatorAddress = New DevExpress.XtraEditors.TextEdit
        Me.txtIPTCCreatorRegion = New DevExpress.XtraEditors.TextEdit
        Me.txtIPTCCreatorCountry = New DevExpress.XtraEditors.TextEdit
        Me.txtIPTCCreatorURLWork = New DevExpress.XtraEditors.TextEdit
        Me.txtIPTCCreatorPostalCode = New DevExpress.XtraEditors.TextEdit
        Me.txtIPTCUsageTerms = New DevExpress.XtraEditors.TextEdit
        Me.txtIPTCCreatorCity = New DevExpress.XtraEditors.TextEdit
        Me.lblIPTCByline = New System.Windows.Forms.ComboBox
        Me.lblIPTCCopyright = New System.Windows.Forms.ComboBox
        Me.lblIPTCCredit = New System.Windows.Forms.ComboBox
        Me.lblIPTCByTitle = New System.Windows.Forms.ComboBox
        Me.treeXMP = New DevExpress.XtraTreeList.TreeList
        Me.TreeListColumn1 = New DevExpress.XtraTreeList.Columns.TreeListColumn
        Me.TreeListColumn2 = New DevExpress.XtraTreeList.Columns.TreeListColumn
        Me.LayoutControlItem14 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem16 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem28 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem13 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem17 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem
        Me.layoutMainGroup = New DevExpress.XtraLayout.LayoutControlGroup
        Me.LayoutControlGroup2 = New DevExpress.XtraLayout.LayoutControlGroup
        Me.LayoutControlItem18 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem19 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlGroup3 = New DevExpress.XtraLayout.LayoutControlGroup
        Me.LayoutControlItem21 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem22 = New DevExpress.XtraLayout.LayoutControlItem
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem
        Me.tabGroupIPTCData = New DevExpress.XtraLayout.TabbedControlGroup
        Me.layoutGroupImageData = New DevExpress.XtraLayout.LayoutControlGroup
        Me.LayoutControlItem5 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem9 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem12 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem20 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem15 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem25 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem8 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem30 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem29 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem26 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem31 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem11 = New DevExpress.XtraLayout.LayoutControlItem
        Me.layoutGroupCreatorInfo = New DevExpress.XtraLayout.LayoutControlGroup
        Me.LayoutControlItem24 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem35 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem38 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem40 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem42 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem43 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem7 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem34 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem6 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem10 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem27 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem39 = New DevExpress.XtraLayout.LayoutControlItem
        Me.layoutGroupXMPViewer = New DevExpress.XtraLayout.LayoutControlGroup
        Me.LayoutControlItem23 = New DevExpress.XtraLayout.LayoutControlItem
        Me.lblIPTCSuppCategories = New System.Windows.Forms.ComboBox
        Me.lblIPTCPriority = New System.Windows.Forms.Label
        Me.lblComments = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.txtEdit = New System.Windows.Forms.TextBox
        Me.btnRemoveCategory = New DevExpress.XtraEditors.SimpleButton
        Me.btnAddCategory = New DevExpress.XtraEditors.SimpleButton
        Me.LayoutControlItem32 = New DevExpress.XtraLayout.LayoutControlItem
        CType(Me.txtIPTCCaption.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutIPTCFields, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.layoutIPTCFields.SuspendLayout()
        CType(Me.lblIPTCGenre.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lookupEditSubject.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lookupEditScene.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ctlIPTCDateTime.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ctlIPTCDateTime.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtIPTCLocation.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtIPTCCreatorEmailWork.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtIPTCCreatorTelephone.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtIPTCCreatorAddress.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtIPTCCreatorRegion.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtIPTCCreatorCountry.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtIPTCCreatorURLWork.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtIPTCCreatorPostalCode.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtIPTCUsageTerms.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtIPTCCreatorCity.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.treeXMP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem28, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem17, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutMainGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem18, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem19, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem21, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem22, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tabGroupIPTCData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutGroupImageData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem20, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem25, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem30, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem29, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem26, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem31, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutGroupCreatorInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem24, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem35, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem38, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem40, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem42, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem43, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem34, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem27, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem39, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutGroupXMPViewer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem23, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblComments, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem32, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmbPriority
        '
        Me.cmbPriority.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmbPriority.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbPriority.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPriority.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbPriority.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbPriority.Location = New System.Drawing.Point(501, 60)
        Me.cmbPriority.Name = "cmbPriority"
        Me.cmbPriority.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbPriority.Size = New System.Drawing.Size(93, 22)
        Me.cmbPriority.TabIndex = 1
        '
        'btnAddKeyword
        '
        Me.btnAddKeyword.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddKeyword.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnAddKeyword.Appearance.Options.UseFont = True
        Me.btnAddKeyword.Appearance.Options.UseForeColor = True
        Me.btnAddKeyword.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnAddKeyword.Location = New System.Drawing.Point(736, 448)
        Me.btnAddKeyword.Name = "btnAddKeyword"
        Me.btnAddKeyword.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnAddKeyword.Size = New System.Drawing.Size(71, 24)
        Me.btnAddKeyword.TabIndex = 41
        Me.btnAddKeyword.Text = "Add"
        Me.btnAddKeyword.Visible = False
        '
        '_lblComments_29
        '
        Me._lblComments_29.BackColor = System.Drawing.SystemColors.Control
        Me._lblComments_29.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblComments_29.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblComments_29.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComments.SetIndex(Me._lblComments_29, CType(29, Short))
        Me._lblComments_29.Location = New System.Drawing.Point(744, 344)
        Me._lblComments_29.Name = "_lblComments_29"
        Me._lblComments_29.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblComments_29.Size = New System.Drawing.Size(41, 24)
        Me._lblComments_29.TabIndex = 40
        Me._lblComments_29.Text = "List:"
        Me._lblComments_29.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me._lblComments_29.Visible = False
        '
        'btnRemoveKeyword
        '
        Me.btnRemoveKeyword.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRemoveKeyword.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnRemoveKeyword.Appearance.Options.UseFont = True
        Me.btnRemoveKeyword.Appearance.Options.UseForeColor = True
        Me.btnRemoveKeyword.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnRemoveKeyword.Location = New System.Drawing.Point(656, 456)
        Me.btnRemoveKeyword.Name = "btnRemoveKeyword"
        Me.btnRemoveKeyword.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnRemoveKeyword.Size = New System.Drawing.Size(71, 24)
        Me.btnRemoveKeyword.TabIndex = 44
        Me.btnRemoveKeyword.Text = "Remove"
        Me.btnRemoveKeyword.Visible = False
        '
        'lblIPTCKeywords
        '
        Me.lblIPTCKeywords.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblIPTCKeywords.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblIPTCKeywords.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblIPTCKeywords.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIPTCKeywords.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblIPTCKeywords.Location = New System.Drawing.Point(632, 408)
        Me.lblIPTCKeywords.Name = "lblIPTCKeywords"
        Me.lblIPTCKeywords.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblIPTCKeywords.Size = New System.Drawing.Size(88, 35)
        Me.lblIPTCKeywords.TabIndex = 39
        Me.lblIPTCKeywords.Text = "Keywords"
        Me.lblIPTCKeywords.Visible = False
        '
        'txtIPTCCaption
        '
        Me.txtIPTCCaption.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtIPTCCaption.EditValue = ""
        Me.txtIPTCCaption.Location = New System.Drawing.Point(65, 135)
        Me.txtIPTCCaption.Name = "txtIPTCCaption"
        Me.txtIPTCCaption.Properties.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtIPTCCaption.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIPTCCaption.Properties.Appearance.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtIPTCCaption.Properties.Appearance.Options.UseBackColor = True
        Me.txtIPTCCaption.Properties.Appearance.Options.UseFont = True
        Me.txtIPTCCaption.Properties.Appearance.Options.UseForeColor = True
        Me.txtIPTCCaption.Properties.Appearance.Options.UseTextOptions = True
        Me.txtIPTCCaption.Properties.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.txtIPTCCaption.Properties.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.txtIPTCCaption.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtIPTCCaption.Size = New System.Drawing.Size(529, 43)
        Me.txtIPTCCaption.StyleController = Me.layoutIPTCFields
        Me.txtIPTCCaption.TabIndex = 8
        '
        'layoutIPTCFields
        '
        Me.layoutIPTCFields.Controls.Add(Me.lblIPTCGenre)
        Me.layoutIPTCFields.Controls.Add(Me.lookupEditSubject)
        Me.layoutIPTCFields.Controls.Add(Me.lookupEditScene)
        Me.layoutIPTCFields.Controls.Add(Me.ctlIPTCDateTime)
        Me.layoutIPTCFields.Controls.Add(Me.txtIPTCLocation)
        Me.layoutIPTCFields.Controls.Add(Me.cmbRating)
        Me.layoutIPTCFields.Controls.Add(Me.lstIPTCKeywords)
        Me.layoutIPTCFields.Controls.Add(Me.txtIPTCCaption)
        Me.layoutIPTCFields.Controls.Add(Me.lblIPTCHeadline)
        Me.layoutIPTCFields.Controls.Add(Me.lblIPTCSpecialInstructions)
        Me.layoutIPTCFields.Controls.Add(Me.lblIPTCSource)
        Me.layoutIPTCFields.Controls.Add(Me.lblIPTCCaptionWriter)
        Me.layoutIPTCFields.Controls.Add(Me.lblIPTCCategory)
        Me.layoutIPTCFields.Controls.Add(Me.lblIPTCCity)
        Me.layoutIPTCFields.Controls.Add(Me.lblIPTCCountry1)
        Me.layoutIPTCFields.Controls.Add(Me.lblIPTCCountry0)
        Me.layoutIPTCFields.Controls.Add(Me.lblIPTCTransRef)
        Me.layoutIPTCFields.Controls.Add(Me.lblIPTCState)
        Me.layoutIPTCFields.Controls.Add(Me.lblIPTCObjectName)
        Me.layoutIPTCFields.Controls.Add(Me.cmbPriority)
        Me.layoutIPTCFields.Controls.Add(Me.lstIPTCCategories)
        Me.layoutIPTCFields.Controls.Add(Me.btnCategories)
        Me.layoutIPTCFields.Controls.Add(Me.btnKeywords)
        Me.layoutIPTCFields.Controls.Add(Me.txtIPTCCreatorEmailWork)
        Me.layoutIPTCFields.Controls.Add(Me.txtIPTCCreatorTelephone)
        Me.layoutIPTCFields.Controls.Add(Me.txtIPTCCreatorAddress)
        Me.layoutIPTCFields.Controls.Add(Me.txtIPTCCreatorRegion)
        Me.layoutIPTCFields.Controls.Add(Me.txtIPTCCreatorCountry)
        Me.layoutIPTCFields.Controls.Add(Me.txtIPTCCreatorURLWork)
        Me.layoutIPTCFields.Controls.Add(Me.txtIPTCCreatorPostalCode)
        Me.layoutIPTCFields.Controls.Add(Me.txtIPTCUsageTerms)
        Me.layoutIPTCFields.Controls.Add(Me.txtIPTCCreatorCity)
        Me.layoutIPTCFields.Controls.Add(Me.lblIPTCByline)
        Me.layoutIPTCFields.Controls.Add(Me.lblIPTCCopyright)
        Me.layoutIPTCFields.Controls.Add(Me.lblIPTCCredit)
        Me.layoutIPTCFields.Controls.Add(Me.lblIPTCByTitle)
        Me.layoutIPTCFields.Controls.Add(Me.treeXMP)
        Me.layoutIPTCFields.Dock = System.Windows.Forms.DockStyle.Fill
        Me.layoutIPTCFields.HiddenItems.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem14, Me.LayoutControlItem16, Me.LayoutControlItem28, Me.LayoutControlItem13, Me.LayoutControlItem17, Me.LayoutControlItem2})
        Me.layoutIPTCFields.Location = New System.Drawing.Point(0, 0)
        Me.layoutIPTCFields.Name = "layoutIPTCFields"
        Me.layoutIPTCFields.Root = Me.layoutMainGroup
        Me.layoutIPTCFields.Size = New System.Drawing.Size(608, 347)
        Me.layoutIPTCFields.TabIndex = 55
        Me.layoutIPTCFields.Text = "IPTC and XMP Data Fields"
        '
        'lblIPTCGenre
        '
        Me.lblIPTCGenre.Location = New System.Drawing.Point(359, 110)
        Me.lblIPTCGenre.Name = "lblIPTCGenre"
        Me.lblIPTCGenre.Size = New System.Drawing.Size(62, 20)
        Me.lblIPTCGenre.StyleController = Me.layoutIPTCFields
        Me.lblIPTCGenre.TabIndex = 186
        '
        'lookupEditSubject
        '
        Me.lookupEditSubject.EditValue = "<Null>"
        Me.lookupEditSubject.Location = New System.Drawing.Point(480, 110)
        Me.lookupEditSubject.Name = "lookupEditSubject"
        Me.lookupEditSubject.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.lookupEditSubject.Properties.NullText = "none"
        Me.lookupEditSubject.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
        Me.lookupEditSubject.Size = New System.Drawing.Size(114, 20)
        Me.lookupEditSubject.StyleController = Me.layoutIPTCFields
        Me.lookupEditSubject.TabIndex = 195
        '
        'lookupEditScene
        '
        Me.lookupEditScene.EditValue = "<Null>"
        Me.lookupEditScene.Location = New System.Drawing.Point(480, 85)
        Me.lookupEditScene.Name = "lookupEditScene"
        Me.lookupEditScene.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.lookupEditScene.Properties.ImmediatePopup = True
        Me.lookupEditScene.Properties.NullText = "none"
        Me.lookupEditScene.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
        Me.lookupEditScene.Size = New System.Drawing.Size(114, 20)
        Me.lookupEditScene.StyleController = Me.layoutIPTCFields
        Me.lookupEditScene.TabIndex = 196
        '
        'ctlIPTCDateTime
        '
        Me.ctlIPTCDateTime.EditValue = Nothing
        Me.ctlIPTCDateTime.Location = New System.Drawing.Point(396, 35)
        Me.ctlIPTCDateTime.Name = "ctlIPTCDateTime"
        Me.ctlIPTCDateTime.Properties.Appearance.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ctlIPTCDateTime.Properties.Appearance.Options.UseBackColor = True
        Me.ctlIPTCDateTime.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ctlIPTCDateTime.Properties.DisplayFormat.FormatString = "g"
        Me.ctlIPTCDateTime.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.ctlIPTCDateTime.Properties.EditFormat.FormatString = "g"
        Me.ctlIPTCDateTime.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.ctlIPTCDateTime.Properties.Mask.EditMask = "g"
        Me.ctlIPTCDateTime.Properties.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.ctlIPTCDateTime.Size = New System.Drawing.Size(198, 20)
        Me.ctlIPTCDateTime.StyleController = Me.layoutIPTCFields
        Me.ctlIPTCDateTime.TabIndex = 197
        '
        'txtIPTCLocation
        '
        Me.txtIPTCLocation.Location = New System.Drawing.Point(104, 60)
        Me.txtIPTCLocation.Name = "txtIPTCLocation"
        Me.txtIPTCLocation.Size = New System.Drawing.Size(198, 20)
        Me.txtIPTCLocation.StyleController = Me.layoutIPTCFields
        Me.txtIPTCLocation.TabIndex = 194
        '
        'cmbRating
        '
        Me.cmbRating.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRating.Location = New System.Drawing.Point(361, 60)
        Me.cmbRating.Name = "cmbRating"
        Me.cmbRating.Size = New System.Drawing.Size(87, 22)
        Me.cmbRating.TabIndex = 193
        '
        'lstIPTCKeywords
        '
        Me.lstIPTCKeywords.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lstIPTCKeywords.IntegralHeight = False
        Me.lstIPTCKeywords.ItemHeight = 14
        Me.lstIPTCKeywords.Location = New System.Drawing.Point(96, 225)
        Me.lstIPTCKeywords.Name = "lstIPTCKeywords"
        Me.lstIPTCKeywords.Size = New System.Drawing.Size(175, 108)
        Me.lstIPTCKeywords.TabIndex = 61
        '
        'lblIPTCHeadline
        '
        Me.lblIPTCHeadline.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblIPTCHeadline.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblIPTCHeadline.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIPTCHeadline.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblIPTCHeadline.Location = New System.Drawing.Point(89, 5)
        Me.lblIPTCHeadline.Name = "lblIPTCHeadline"
        Me.lblIPTCHeadline.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblIPTCHeadline.Size = New System.Drawing.Size(230, 20)
        Me.lblIPTCHeadline.TabIndex = 14
        '
        'lblIPTCSpecialInstructions
        '
        Me.lblIPTCSpecialInstructions.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblIPTCSpecialInstructions.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblIPTCSpecialInstructions.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIPTCSpecialInstructions.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblIPTCSpecialInstructions.Location = New System.Drawing.Point(84, 5)
        Me.lblIPTCSpecialInstructions.Name = "lblIPTCSpecialInstructions"
        Me.lblIPTCSpecialInstructions.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblIPTCSpecialInstructions.Size = New System.Drawing.Size(239, 20)
        Me.lblIPTCSpecialInstructions.TabIndex = 15
        '
        'lblIPTCSource
        '
        Me.lblIPTCSource.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblIPTCSource.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblIPTCSource.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIPTCSource.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblIPTCSource.Location = New System.Drawing.Point(98, 5)
        Me.lblIPTCSource.Name = "lblIPTCSource"
        Me.lblIPTCSource.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblIPTCSource.Size = New System.Drawing.Size(233, 20)
        Me.lblIPTCSource.TabIndex = 17
        '
        'lblIPTCCaptionWriter
        '
        Me.lblIPTCCaptionWriter.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblIPTCCaptionWriter.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblIPTCCaptionWriter.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIPTCCaptionWriter.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblIPTCCaptionWriter.Location = New System.Drawing.Point(69, 5)
        Me.lblIPTCCaptionWriter.Name = "lblIPTCCaptionWriter"
        Me.lblIPTCCaptionWriter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblIPTCCaptionWriter.Size = New System.Drawing.Size(89, 20)
        Me.lblIPTCCaptionWriter.TabIndex = 9
        '
        'lblIPTCCategory
        '
        Me.lblIPTCCategory.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblIPTCCategory.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblIPTCCategory.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIPTCCategory.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblIPTCCategory.Location = New System.Drawing.Point(5, 25)
        Me.lblIPTCCategory.Name = "lblIPTCCategory"
        Me.lblIPTCCategory.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblIPTCCategory.Size = New System.Drawing.Size(74, 20)
        Me.lblIPTCCategory.TabIndex = 54
        '
        'lblIPTCCity
        '
        Me.lblIPTCCity.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblIPTCCity.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblIPTCCity.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIPTCCity.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblIPTCCity.Location = New System.Drawing.Point(64, 85)
        Me.lblIPTCCity.Name = "lblIPTCCity"
        Me.lblIPTCCity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblIPTCCity.Size = New System.Drawing.Size(91, 20)
        Me.lblIPTCCity.TabIndex = 10
        '
        'lblIPTCCountry1
        '
        Me.lblIPTCCountry1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblIPTCCountry1.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblIPTCCountry1.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIPTCCountry1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblIPTCCountry1.Location = New System.Drawing.Point(62, 110)
        Me.lblIPTCCountry1.Name = "lblIPTCCountry1"
        Me.lblIPTCCountry1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblIPTCCountry1.Size = New System.Drawing.Size(93, 20)
        Me.lblIPTCCountry1.TabIndex = 12
        '
        'lblIPTCCountry0
        '
        Me.lblIPTCCountry0.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblIPTCCountry0.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblIPTCCountry0.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIPTCCountry0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblIPTCCountry0.Location = New System.Drawing.Point(204, 110)
        Me.lblIPTCCountry0.Name = "lblIPTCCountry0"
        Me.lblIPTCCountry0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblIPTCCountry0.Size = New System.Drawing.Size(96, 20)
        Me.lblIPTCCountry0.TabIndex = 13
        '
        'lblIPTCTransRef
        '
        Me.lblIPTCTransRef.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblIPTCTransRef.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblIPTCTransRef.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIPTCTransRef.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblIPTCTransRef.Location = New System.Drawing.Point(349, 85)
        Me.lblIPTCTransRef.Name = "lblIPTCTransRef"
        Me.lblIPTCTransRef.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblIPTCTransRef.Size = New System.Drawing.Size(72, 20)
        Me.lblIPTCTransRef.TabIndex = 16
        '
        'lblIPTCState
        '
        Me.lblIPTCState.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblIPTCState.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblIPTCState.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIPTCState.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblIPTCState.Location = New System.Drawing.Point(209, 85)
        Me.lblIPTCState.Name = "lblIPTCState"
        Me.lblIPTCState.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblIPTCState.Size = New System.Drawing.Size(91, 20)
        Me.lblIPTCState.TabIndex = 11
        '
        'lblIPTCObjectName
        '
        Me.lblIPTCObjectName.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblIPTCObjectName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblIPTCObjectName.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIPTCObjectName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblIPTCObjectName.Location = New System.Drawing.Point(54, 35)
        Me.lblIPTCObjectName.Name = "lblIPTCObjectName"
        Me.lblIPTCObjectName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblIPTCObjectName.Size = New System.Drawing.Size(248, 20)
        Me.lblIPTCObjectName.TabIndex = 0
        '
        'lstIPTCCategories
        '
        Me.lstIPTCCategories.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lstIPTCCategories.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstIPTCCategories.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstIPTCCategories.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstIPTCCategories.IntegralHeight = False
        Me.lstIPTCCategories.ItemHeight = 14
        Me.lstIPTCCategories.Location = New System.Drawing.Point(372, 225)
        Me.lstIPTCCategories.Name = "lstIPTCCategories"
        Me.lstIPTCCategories.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstIPTCCategories.Size = New System.Drawing.Size(222, 108)
        Me.lstIPTCCategories.Sorted = True
        Me.lstIPTCCategories.TabIndex = 56
        '
        'btnCategories
        '
        Me.btnCategories.Location = New System.Drawing.Point(299, 225)
        Me.btnCategories.Name = "btnCategories"
        Me.btnCategories.Size = New System.Drawing.Size(69, 22)
        Me.btnCategories.StyleController = Me.layoutIPTCFields
        Me.btnCategories.TabIndex = 59
        Me.btnCategories.Text = "Assign..."
        '
        'btnKeywords
        '
        Me.btnKeywords.Location = New System.Drawing.Point(14, 225)
        Me.btnKeywords.Name = "btnKeywords"
        Me.btnKeywords.Size = New System.Drawing.Size(68, 22)
        Me.btnKeywords.StyleController = Me.layoutIPTCFields
        Me.btnKeywords.TabIndex = 60
        Me.btnKeywords.Text = "Assign..."
        '
        'txtIPTCCreatorEmailWork
        '
        Me.txtIPTCCreatorEmailWork.Location = New System.Drawing.Point(407, 158)
        Me.txtIPTCCreatorEmailWork.Name = "txtIPTCCreatorEmailWork"
        Me.txtIPTCCreatorEmailWork.Size = New System.Drawing.Size(187, 20)
        Me.txtIPTCCreatorEmailWork.StyleController = Me.layoutIPTCFields
        Me.txtIPTCCreatorEmailWork.TabIndex = 176
        '
        'txtIPTCCreatorTelephone
        '
        Me.txtIPTCCreatorTelephone.Location = New System.Drawing.Point(104, 158)
        Me.txtIPTCCreatorTelephone.Name = "txtIPTCCreatorTelephone"
        Me.txtIPTCCreatorTelephone.Size = New System.Drawing.Size(209, 20)
        Me.txtIPTCCreatorTelephone.StyleController = Me.layoutIPTCFields
        Me.txtIPTCCreatorTelephone.TabIndex = 177
        '
        'txtIPTCCreatorAddress
        '
        Me.txtIPTCCreatorAddress.Location = New System.Drawing.Point(104, 60)
        Me.txtIPTCCreatorAddress.Name = "txtIPTCCreatorAddress"
        Me.txtIPTCCreatorAddress.Size = New System.Drawing.Size(209, 20)
        Me.txtIPTCCreatorAddress.StyleController = Me.layoutIPTCFields
        Me.txtIPTCCreatorAddress.TabIndex = 180
        '
        'txtIPTCCreatorRegion
        '
        Me.txtIPTCCreatorRegion.Location = New System.Drawing.Point(120, 109)
        Me.txtIPTCCreatorRegion.Name = "txtIPTCCreatorRegion"
        Me.txtIPTCCreatorRegion.Size = New System.Drawing.Size(58, 20)
        Me.txtIPTCCreatorRegion.StyleController = Me.layoutIPTCFields
        Me.txtIPTCCreatorRegion.TabIndex = 182
        '
        'txtIPTCCreatorCountry
        '
        Me.txtIPTCCreatorCountry.Location = New System.Drawing.Point(104, 133)
        Me.txtIPTCCreatorCountry.Name = "txtIPTCCreatorCountry"
        Me.txtIPTCCreatorCountry.Size = New System.Drawing.Size(209, 20)
        Me.txtIPTCCreatorCountry.StyleController = Me.layoutIPTCFields
        Me.txtIPTCCreatorCountry.TabIndex = 184
        '
        'txtIPTCCreatorURLWork
        '
        Me.txtIPTCCreatorURLWork.Location = New System.Drawing.Point(407, 60)
        Me.txtIPTCCreatorURLWork.Name = "txtIPTCCreatorURLWork"
        Me.txtIPTCCreatorURLWork.Size = New System.Drawing.Size(187, 20)
        Me.txtIPTCCreatorURLWork.StyleController = Me.layoutIPTCFields
        Me.txtIPTCCreatorURLWork.TabIndex = 185
        '
        'txtIPTCCreatorPostalCode
        '
        Me.txtIPTCCreatorPostalCode.Location = New System.Drawing.Point(257, 109)
        Me.txtIPTCCreatorPostalCode.Name = "txtIPTCCreatorPostalCode"
        Me.txtIPTCCreatorPostalCode.Size = New System.Drawing.Size(56, 20)
        Me.txtIPTCCreatorPostalCode.StyleController = Me.layoutIPTCFields
        Me.txtIPTCCreatorPostalCode.TabIndex = 183
        '
        'txtIPTCUsageTerms
        '
        Me.txtIPTCUsageTerms.Location = New System.Drawing.Point(407, 134)
        Me.txtIPTCUsageTerms.Name = "txtIPTCUsageTerms"
        Me.txtIPTCUsageTerms.Size = New System.Drawing.Size(187, 20)
        Me.txtIPTCUsageTerms.StyleController = Me.layoutIPTCFields
        Me.txtIPTCUsageTerms.TabIndex = 188
        '
        'txtIPTCCreatorCity
        '
        Me.txtIPTCCreatorCity.Location = New System.Drawing.Point(104, 84)
        Me.txtIPTCCreatorCity.Name = "txtIPTCCreatorCity"
        Me.txtIPTCCreatorCity.Size = New System.Drawing.Size(209, 20)
        Me.txtIPTCCreatorCity.StyleController = Me.layoutIPTCFields
        Me.txtIPTCCreatorCity.TabIndex = 181
        '
        'lblIPTCByline
        '
        Me.lblIPTCByline.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblIPTCByline.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblIPTCByline.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIPTCByline.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblIPTCByline.Location = New System.Drawing.Point(104, 35)
        Me.lblIPTCByline.Name = "lblIPTCByline"
        Me.lblIPTCByline.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblIPTCByline.Size = New System.Drawing.Size(209, 20)
        Me.lblIPTCByline.TabIndex = 4
        '
        'lblIPTCCopyright
        '
        Me.lblIPTCCopyright.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblIPTCCopyright.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblIPTCCopyright.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIPTCCopyright.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblIPTCCopyright.Location = New System.Drawing.Point(407, 109)
        Me.lblIPTCCopyright.Name = "lblIPTCCopyright"
        Me.lblIPTCCopyright.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblIPTCCopyright.Size = New System.Drawing.Size(187, 20)
        Me.lblIPTCCopyright.TabIndex = 6
        '
        'lblIPTCCredit
        '
        Me.lblIPTCCredit.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblIPTCCredit.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblIPTCCredit.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIPTCCredit.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblIPTCCredit.Location = New System.Drawing.Point(407, 84)
        Me.lblIPTCCredit.Name = "lblIPTCCredit"
        Me.lblIPTCCredit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblIPTCCredit.Size = New System.Drawing.Size(187, 20)
        Me.lblIPTCCredit.TabIndex = 7
        '
        'lblIPTCByTitle
        '
        Me.lblIPTCByTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblIPTCByTitle.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblIPTCByTitle.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIPTCByTitle.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblIPTCByTitle.Location = New System.Drawing.Point(407, 35)
        Me.lblIPTCByTitle.Name = "lblIPTCByTitle"
        Me.lblIPTCByTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblIPTCByTitle.Size = New System.Drawing.Size(187, 20)
        Me.lblIPTCByTitle.TabIndex = 5
        '
        'treeXMP
        '
        Me.treeXMP.Columns.AddRange(New DevExpress.XtraTreeList.Columns.TreeListColumn() {Me.TreeListColumn1, Me.TreeListColumn2})
        Me.treeXMP.Location = New System.Drawing.Point(104, 35)
        Me.treeXMP.Name = "treeXMP"
        Me.treeXMP.Size = New System.Drawing.Size(490, 143)
        Me.treeXMP.TabIndex = 149
        '
        'TreeListColumn1
        '
        Me.TreeListColumn1.Caption = "XMP Data Field Name"
        Me.TreeListColumn1.FieldName = "XMP Data Field Name"
        Me.TreeListColumn1.Name = "TreeListColumn1"
        Me.TreeListColumn1.Visible = True
        Me.TreeListColumn1.VisibleIndex = 0
        '
        'TreeListColumn2
        '
        Me.TreeListColumn2.Caption = "Value"
        Me.TreeListColumn2.FieldName = "Value"
        Me.TreeListColumn2.Name = "TreeListColumn2"
        Me.TreeListColumn2.Visible = True
        Me.TreeListColumn2.VisibleIndex = 1
        '
        'LayoutControlItem14
        '
        Me.LayoutControlItem14.Control = Me.lblIPTCSpecialInstructions
        Me.LayoutControlItem14.CustomizationFormText = "Instruction:"
        Me.LayoutControlItem14.Location = New System.Drawing.Point(326, 62)
        Me.LayoutControlItem14.Name = "LayoutControlItem14"
        Me.LayoutControlItem14.Size = New System.Drawing.Size(328, 31)
        Me.LayoutControlItem14.Text = "Instruction:"
        Me.LayoutControlItem14.TextSize = New System.Drawing.Size(74, 20)
        Me.LayoutControlItem14.TextToControlDistance = 5
        '
        'LayoutControlItem16
        '
        Me.LayoutControlItem16.Control = Me.lblIPTCSource
        Me.LayoutControlItem16.CustomizationFormText = "Source:"
        Me.LayoutControlItem16.Location = New System.Drawing.Point(334, 124)
        Me.LayoutControlItem16.Name = "LayoutControlItem16"
        Me.LayoutControlItem16.Size = New System.Drawing.Size(336, 31)
        Me.LayoutControlItem16.Text = "Source:"
        Me.LayoutControlItem16.TextSize = New System.Drawing.Size(88, 20)
        Me.LayoutControlItem16.TextToControlDistance = 5
        '
        'LayoutControlItem28
        '
        Me.LayoutControlItem28.CustomizationFormText = "Subject:"
        Me.LayoutControlItem28.Location = New System.Drawing.Point(0, 216)
        Me.LayoutControlItem28.Name = "LayoutControlItem28"
        Me.LayoutControlItem28.Size = New System.Drawing.Size(316, 30)
        Me.LayoutControlItem28.Text = "Subject:"
        Me.LayoutControlItem28.TextSize = New System.Drawing.Size(79, 20)
        Me.LayoutControlItem28.TextToControlDistance = 5
        '
        'LayoutControlItem13
        '
        Me.LayoutControlItem13.Control = Me.lblIPTCCaptionWriter
        Me.LayoutControlItem13.CustomizationFormText = "Cap. Writ:"
        Me.LayoutControlItem13.Location = New System.Drawing.Point(486, 123)
        Me.LayoutControlItem13.Name = "LayoutControlItem13"
        Me.LayoutControlItem13.Size = New System.Drawing.Size(163, 31)
        Me.LayoutControlItem13.Text = "Cap. Writ:"
        Me.LayoutControlItem13.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.AutoSize
        Me.LayoutControlItem13.TextSize = New System.Drawing.Size(50, 13)
        Me.LayoutControlItem13.TextToControlDistance = 5
        '
        'LayoutControlItem17
        '
        Me.LayoutControlItem17.Control = Me.lblIPTCHeadline
        Me.LayoutControlItem17.CustomizationFormText = "Headline:"
        Me.LayoutControlItem17.Location = New System.Drawing.Point(0, 123)
        Me.LayoutControlItem17.Name = "LayoutControlItem17"
        Me.LayoutControlItem17.Size = New System.Drawing.Size(324, 31)
        Me.LayoutControlItem17.Text = "Headline:"
        Me.LayoutControlItem17.TextSize = New System.Drawing.Size(79, 20)
        Me.LayoutControlItem17.TextToControlDistance = 5
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.lblIPTCCategory
        Me.LayoutControlItem2.CustomizationFormText = "Cat Code:"
        Me.LayoutControlItem2.Location = New System.Drawing.Point(0, 36)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(84, 121)
        Me.LayoutControlItem2.Text = "Cat Code:"
        Me.LayoutControlItem2.TextLocation = DevExpress.Utils.Locations.Right
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 20)
        Me.LayoutControlItem2.TextToControlDistance = 0
        '
        'layoutMainGroup
        '
        Me.layoutMainGroup.CustomizationFormText = "Captioning Fields -- Right Click to Customize."
        Me.layoutMainGroup.GroupBordersVisible = False
        Me.layoutMainGroup.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlGroup2, Me.LayoutControlGroup3, Me.tabGroupIPTCData})
        Me.layoutMainGroup.Location = New System.Drawing.Point(0, 0)
        Me.layoutMainGroup.Name = "layoutMainGroup"
        Me.layoutMainGroup.Size = New System.Drawing.Size(608, 347)
        Me.layoutMainGroup.Text = "IPTC && XMP Caption Data Fields."
        Me.layoutMainGroup.TextVisible = False
        '
        'LayoutControlGroup2
        '
        Me.LayoutControlGroup2.CustomizationFormText = "IPTC Categories:"
        Me.LayoutControlGroup2.DefaultLayoutType = DevExpress.XtraLayout.Utils.LayoutType.Horizontal
        Me.LayoutControlGroup2.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem18, Me.LayoutControlItem19})
        Me.LayoutControlGroup2.Location = New System.Drawing.Point(285, 192)
        Me.LayoutControlGroup2.Name = "LayoutControlGroup2"
        Me.LayoutControlGroup2.Size = New System.Drawing.Size(323, 155)
        Me.LayoutControlGroup2.Text = "IPTC Categories:"
        '
        'LayoutControlItem18
        '
        Me.LayoutControlItem18.Control = Me.lstIPTCCategories
        Me.LayoutControlItem18.CustomizationFormText = "Cats:"
        Me.LayoutControlItem18.Location = New System.Drawing.Point(73, 0)
        Me.LayoutControlItem18.MinSize = New System.Drawing.Size(30, 70)
        Me.LayoutControlItem18.Name = "LayoutControlItem18"
        Me.LayoutControlItem18.Size = New System.Drawing.Size(226, 112)
        Me.LayoutControlItem18.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem18.Text = "Cats:"
        Me.LayoutControlItem18.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem18.TextToControlDistance = 0
        Me.LayoutControlItem18.TextVisible = False
        '
        'LayoutControlItem19
        '
        Me.LayoutControlItem19.Control = Me.btnCategories
        Me.LayoutControlItem19.CustomizationFormText = "LayoutControlItem19"
        Me.LayoutControlItem19.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem19.Name = "LayoutControlItem19"
        Me.LayoutControlItem19.Size = New System.Drawing.Size(73, 112)
        Me.LayoutControlItem19.Text = "LayoutControlItem19"
        Me.LayoutControlItem19.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem19.TextToControlDistance = 0
        Me.LayoutControlItem19.TextVisible = False
        '
        'LayoutControlGroup3
        '
        Me.LayoutControlGroup3.CustomizationFormText = "Keywords:"
        Me.LayoutControlGroup3.DefaultLayoutType = DevExpress.XtraLayout.Utils.LayoutType.Horizontal
        Me.LayoutControlGroup3.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem21, Me.LayoutControlItem22, Me.EmptySpaceItem1})
        Me.LayoutControlGroup3.Location = New System.Drawing.Point(0, 192)
        Me.LayoutControlGroup3.Name = "LayoutControlGroup3"
        Me.LayoutControlGroup3.Size = New System.Drawing.Size(285, 155)
        Me.LayoutControlGroup3.Text = "Keywords:"
        '
        'LayoutControlItem21
        '
        Me.LayoutControlItem21.Control = Me.btnKeywords
        Me.LayoutControlItem21.CustomizationFormText = "LayoutControlItem21"
        Me.LayoutControlItem21.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem21.Name = "LayoutControlItem21"
        Me.LayoutControlItem21.Size = New System.Drawing.Size(72, 112)
        Me.LayoutControlItem21.Text = "LayoutControlItem21"
        Me.LayoutControlItem21.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem21.TextToControlDistance = 0
        Me.LayoutControlItem21.TextVisible = False
        '
        'LayoutControlItem22
        '
        Me.LayoutControlItem22.Control = Me.lstIPTCKeywords
        Me.LayoutControlItem22.CustomizationFormText = "LayoutControlItem22"
        Me.LayoutControlItem22.Location = New System.Drawing.Point(82, 0)
        Me.LayoutControlItem22.Name = "LayoutControlItem22"
        Me.LayoutControlItem22.Size = New System.Drawing.Size(179, 112)
        Me.LayoutControlItem22.Text = "LayoutControlItem22"
        Me.LayoutControlItem22.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem22.TextToControlDistance = 0
        Me.LayoutControlItem22.TextVisible = False
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.CustomizationFormText = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(72, 0)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(10, 112)
        Me.EmptySpaceItem1.Text = "EmptySpaceItem1"
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'tabGroupIPTCData
        '
        Me.tabGroupIPTCData.CustomizationFormText = "IPTC Editor"
        Me.tabGroupIPTCData.Location = New System.Drawing.Point(0, 0)
        Me.tabGroupIPTCData.Name = "tabGroupIPTCData"
        Me.tabGroupIPTCData.SelectedTabPage = Me.layoutGroupImageData
        Me.tabGroupIPTCData.SelectedTabPageIndex = 0
        Me.tabGroupIPTCData.Size = New System.Drawing.Size(608, 192)
        Me.tabGroupIPTCData.TabPages.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.layoutGroupImageData, Me.layoutGroupCreatorInfo, Me.layoutGroupXMPViewer})
        Me.tabGroupIPTCData.Text = "IPTC Editor"
        '
        'layoutGroupImageData
        '
        Me.layoutGroupImageData.CustomizationFormText = "IPTC Image Data"
        Me.layoutGroupImageData.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem5, Me.LayoutControlItem9, Me.LayoutControlItem12, Me.LayoutControlItem20, Me.LayoutControlItem15, Me.LayoutControlItem25, Me.LayoutControlItem8, Me.LayoutControlItem30, Me.LayoutControlItem29, Me.LayoutControlItem1, Me.LayoutControlItem3, Me.LayoutControlItem26, Me.LayoutControlItem31, Me.LayoutControlItem11})
        Me.layoutGroupImageData.Location = New System.Drawing.Point(0, 0)
        Me.layoutGroupImageData.Name = "layoutGroupImageData"
        Me.layoutGroupImageData.Size = New System.Drawing.Size(584, 147)
        Me.layoutGroupImageData.Text = "IPTC Image Data"
        '
        'LayoutControlItem5
        '
        Me.LayoutControlItem5.Control = Me.lblIPTCCity
        Me.LayoutControlItem5.CustomizationFormText = "City:"
        Me.LayoutControlItem5.Location = New System.Drawing.Point(0, 50)
        Me.LayoutControlItem5.Name = "LayoutControlItem5"
        Me.LayoutControlItem5.Size = New System.Drawing.Size(145, 25)
        Me.LayoutControlItem5.Text = "City:"
        Me.LayoutControlItem5.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.LayoutControlItem5.TextSize = New System.Drawing.Size(45, 20)
        Me.LayoutControlItem5.TextToControlDistance = 5
        '
        'LayoutControlItem9
        '
        Me.LayoutControlItem9.Control = Me.lblIPTCCountry1
        Me.LayoutControlItem9.CustomizationFormText = "Country:"
        Me.LayoutControlItem9.Location = New System.Drawing.Point(0, 75)
        Me.LayoutControlItem9.Name = "LayoutControlItem9"
        Me.LayoutControlItem9.Size = New System.Drawing.Size(145, 25)
        Me.LayoutControlItem9.Text = "Country:"
        Me.LayoutControlItem9.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.AutoSize
        Me.LayoutControlItem9.TextSize = New System.Drawing.Size(43, 13)
        Me.LayoutControlItem9.TextToControlDistance = 5
        '
        'LayoutControlItem12
        '
        Me.LayoutControlItem12.Control = Me.lblIPTCCountry0
        Me.LayoutControlItem12.CustomizationFormText = "C.Code:"
        Me.LayoutControlItem12.Location = New System.Drawing.Point(145, 75)
        Me.LayoutControlItem12.Name = "LayoutControlItem12"
        Me.LayoutControlItem12.Size = New System.Drawing.Size(145, 25)
        Me.LayoutControlItem12.Text = "C.Code:"
        Me.LayoutControlItem12.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.AutoSize
        Me.LayoutControlItem12.TextSize = New System.Drawing.Size(40, 13)
        Me.LayoutControlItem12.TextToControlDistance = 5
        '
        'LayoutControlItem20
        '
        Me.LayoutControlItem20.Control = Me.txtIPTCCaption
        Me.LayoutControlItem20.CustomizationFormText = "Caption:"
        Me.LayoutControlItem20.Location = New System.Drawing.Point(0, 100)
        Me.LayoutControlItem20.Name = "LayoutControlItem20"
        Me.LayoutControlItem20.Size = New System.Drawing.Size(584, 47)
        Me.LayoutControlItem20.Text = "Caption:"
        Me.LayoutControlItem20.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.LayoutControlItem20.TextSize = New System.Drawing.Size(50, 20)
        Me.LayoutControlItem20.TextToControlDistance = 1
        '
        'LayoutControlItem15
        '
        Me.LayoutControlItem15.Control = Me.lblIPTCTransRef
        Me.LayoutControlItem15.CustomizationFormText = "Job ID:"
        Me.LayoutControlItem15.Location = New System.Drawing.Point(290, 50)
        Me.LayoutControlItem15.Name = "LayoutControlItem15"
        Me.LayoutControlItem15.Size = New System.Drawing.Size(121, 25)
        Me.LayoutControlItem15.Text = "Job ID:"
        Me.LayoutControlItem15.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.LayoutControlItem15.TextSize = New System.Drawing.Size(40, 20)
        Me.LayoutControlItem15.TextToControlDistance = 5
        '
        'LayoutControlItem25
        '
        Me.LayoutControlItem25.Control = Me.lblIPTCGenre
        Me.LayoutControlItem25.CustomizationFormText = "Genre:"
        Me.LayoutControlItem25.Location = New System.Drawing.Point(290, 75)
        Me.LayoutControlItem25.Name = "LayoutControlItem25"
        Me.LayoutControlItem25.Size = New System.Drawing.Size(121, 25)
        Me.LayoutControlItem25.Text = "Genre:"
        Me.LayoutControlItem25.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.LayoutControlItem25.TextSize = New System.Drawing.Size(50, 20)
        Me.LayoutControlItem25.TextToControlDistance = 5
        '
        'LayoutControlItem8
        '
        Me.LayoutControlItem8.Control = Me.lblIPTCState
        Me.LayoutControlItem8.CustomizationFormText = "State:"
        Me.LayoutControlItem8.Location = New System.Drawing.Point(145, 50)
        Me.LayoutControlItem8.Name = "LayoutControlItem8"
        Me.LayoutControlItem8.Size = New System.Drawing.Size(145, 25)
        Me.LayoutControlItem8.Text = "State:"
        Me.LayoutControlItem8.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.LayoutControlItem8.TextSize = New System.Drawing.Size(45, 20)
        Me.LayoutControlItem8.TextToControlDistance = 5
        '
        'LayoutControlItem30
        '
        Me.LayoutControlItem30.Control = Me.lookupEditSubject
        Me.LayoutControlItem30.CustomizationFormText = "Subject:"
        Me.LayoutControlItem30.Location = New System.Drawing.Point(411, 75)
        Me.LayoutControlItem30.Name = "LayoutControlItem30"
        Me.LayoutControlItem30.Size = New System.Drawing.Size(173, 25)
        Me.LayoutControlItem30.Text = "Subject:"
        Me.LayoutControlItem30.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.LayoutControlItem30.TextSize = New System.Drawing.Size(50, 20)
        Me.LayoutControlItem30.TextToControlDistance = 5
        '
        'LayoutControlItem29
        '
        Me.LayoutControlItem29.Control = Me.lookupEditScene
        Me.LayoutControlItem29.CustomizationFormText = "Scene:"
        Me.LayoutControlItem29.Location = New System.Drawing.Point(411, 50)
        Me.LayoutControlItem29.Name = "LayoutControlItem29"
        Me.LayoutControlItem29.Size = New System.Drawing.Size(173, 25)
        Me.LayoutControlItem29.Text = "Scene:"
        Me.LayoutControlItem29.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.LayoutControlItem29.TextSize = New System.Drawing.Size(50, 20)
        Me.LayoutControlItem29.TextToControlDistance = 5
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.lblIPTCObjectName
        Me.LayoutControlItem1.CustomizationFormText = "Title:"
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(292, 25)
        Me.LayoutControlItem1.Text = "Title:"
        Me.LayoutControlItem1.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(35, 20)
        Me.LayoutControlItem1.TextToControlDistance = 5
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.ctlIPTCDateTime
        Me.LayoutControlItem3.CustomizationFormText = "Date Created:"
        Me.LayoutControlItem3.Location = New System.Drawing.Point(292, 0)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Size = New System.Drawing.Size(292, 25)
        Me.LayoutControlItem3.Text = "Date Created:"
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(86, 13)
        '
        'LayoutControlItem26
        '
        Me.LayoutControlItem26.Control = Me.txtIPTCLocation
        Me.LayoutControlItem26.CustomizationFormText = "Location:"
        Me.LayoutControlItem26.Location = New System.Drawing.Point(0, 25)
        Me.LayoutControlItem26.Name = "LayoutControlItem26"
        Me.LayoutControlItem26.Size = New System.Drawing.Size(292, 25)
        Me.LayoutControlItem26.Text = "Location:"
        Me.LayoutControlItem26.TextSize = New System.Drawing.Size(86, 13)
        '
        'LayoutControlItem31
        '
        Me.LayoutControlItem31.Control = Me.cmbRating
        Me.LayoutControlItem31.CustomizationFormText = "Rating:"
        Me.LayoutControlItem31.Location = New System.Drawing.Point(292, 25)
        Me.LayoutControlItem31.Name = "LayoutControlItem31"
        Me.LayoutControlItem31.Size = New System.Drawing.Size(146, 25)
        Me.LayoutControlItem31.Text = "Rating:"
        Me.LayoutControlItem31.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.LayoutControlItem31.TextSize = New System.Drawing.Size(50, 20)
        Me.LayoutControlItem31.TextToControlDistance = 5
        '
        'LayoutControlItem11
        '
        Me.LayoutControlItem11.Control = Me.cmbPriority
        Me.LayoutControlItem11.CustomizationFormText = "Urgency:"
        Me.LayoutControlItem11.Location = New System.Drawing.Point(438, 25)
        Me.LayoutControlItem11.Name = "LayoutControlItem11"
        Me.LayoutControlItem11.Size = New System.Drawing.Size(146, 25)
        Me.LayoutControlItem11.Text = "Urgency:"
        Me.LayoutControlItem11.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.AutoSize
        Me.LayoutControlItem11.TextSize = New System.Drawing.Size(44, 13)
        Me.LayoutControlItem11.TextToControlDistance = 5
        '
        'layoutGroupCreatorInfo
        '
        Me.layoutGroupCreatorInfo.CustomizationFormText = "XMP Creator Info"
        Me.layoutGroupCreatorInfo.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem24, Me.LayoutControlItem35, Me.LayoutControlItem38, Me.LayoutControlItem40, Me.LayoutControlItem42, Me.LayoutControlItem43, Me.LayoutControlItem7, Me.LayoutControlItem34, Me.LayoutControlItem6, Me.LayoutControlItem10, Me.LayoutControlItem27, Me.LayoutControlItem4, Me.LayoutControlItem39})
        Me.layoutGroupCreatorInfo.Location = New System.Drawing.Point(0, 0)
        Me.layoutGroupCreatorInfo.Name = "layoutGroupCreatorInfo"
        Me.layoutGroupCreatorInfo.Size = New System.Drawing.Size(584, 147)
        Me.layoutGroupCreatorInfo.Text = "XMP Creator Info"
        '
        'LayoutControlItem24
        '
        Me.LayoutControlItem24.Control = Me.txtIPTCCreatorEmailWork
        Me.LayoutControlItem24.CustomizationFormText = "E-Mail:"
        Me.LayoutControlItem24.Location = New System.Drawing.Point(303, 123)
        Me.LayoutControlItem24.Name = "LayoutControlItem24"
        Me.LayoutControlItem24.Size = New System.Drawing.Size(281, 24)
        Me.LayoutControlItem24.Text = "E-Mail:"
        Me.LayoutControlItem24.TextSize = New System.Drawing.Size(86, 13)
        '
        'LayoutControlItem35
        '
        Me.LayoutControlItem35.Control = Me.txtIPTCCreatorTelephone
        Me.LayoutControlItem35.CustomizationFormText = "Telephone:"
        Me.LayoutControlItem35.Location = New System.Drawing.Point(0, 123)
        Me.LayoutControlItem35.Name = "LayoutControlItem35"
        Me.LayoutControlItem35.Size = New System.Drawing.Size(303, 24)
        Me.LayoutControlItem35.Text = "Telephone:"
        Me.LayoutControlItem35.TextSize = New System.Drawing.Size(86, 13)
        '
        'LayoutControlItem38
        '
        Me.LayoutControlItem38.Control = Me.txtIPTCCreatorAddress
        Me.LayoutControlItem38.CustomizationFormText = "Creator Address:"
        Me.LayoutControlItem38.Location = New System.Drawing.Point(0, 25)
        Me.LayoutControlItem38.Name = "LayoutControlItem38"
        Me.LayoutControlItem38.Size = New System.Drawing.Size(303, 24)
        Me.LayoutControlItem38.Text = "Creator Address:"
        Me.LayoutControlItem38.TextSize = New System.Drawing.Size(86, 13)
        '
        'LayoutControlItem40
        '
        Me.LayoutControlItem40.Control = Me.txtIPTCCreatorRegion
        Me.LayoutControlItem40.CustomizationFormText = "Creator State:"
        Me.LayoutControlItem40.Location = New System.Drawing.Point(0, 74)
        Me.LayoutControlItem40.Name = "LayoutControlItem40"
        Me.LayoutControlItem40.Size = New System.Drawing.Size(168, 24)
        Me.LayoutControlItem40.Text = "Creator State:"
        Me.LayoutControlItem40.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.LayoutControlItem40.TextSize = New System.Drawing.Size(101, 20)
        Me.LayoutControlItem40.TextToControlDistance = 5
        '
        'LayoutControlItem42
        '
        Me.LayoutControlItem42.Control = Me.txtIPTCCreatorCountry
        Me.LayoutControlItem42.CustomizationFormText = "Creator Country:"
        Me.LayoutControlItem42.Location = New System.Drawing.Point(0, 98)
        Me.LayoutControlItem42.Name = "LayoutControlItem42"
        Me.LayoutControlItem42.Size = New System.Drawing.Size(303, 25)
        Me.LayoutControlItem42.Text = "Creator Country:"
        Me.LayoutControlItem42.TextSize = New System.Drawing.Size(86, 13)
        '
        'LayoutControlItem43
        '
        Me.LayoutControlItem43.Control = Me.txtIPTCCreatorURLWork
        Me.LayoutControlItem43.CustomizationFormText = "URL:"
        Me.LayoutControlItem43.Location = New System.Drawing.Point(303, 25)
        Me.LayoutControlItem43.Name = "LayoutControlItem43"
        Me.LayoutControlItem43.Size = New System.Drawing.Size(281, 24)
        Me.LayoutControlItem43.Text = "URL:"
        Me.LayoutControlItem43.TextSize = New System.Drawing.Size(86, 13)
        '
        'LayoutControlItem7
        '
        Me.LayoutControlItem7.Control = Me.lblIPTCByline
        Me.LayoutControlItem7.CustomizationFormText = "Creator:"
        Me.LayoutControlItem7.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem7.Name = "LayoutControlItem7"
        Me.LayoutControlItem7.Size = New System.Drawing.Size(303, 25)
        Me.LayoutControlItem7.Text = "Creator:"
        Me.LayoutControlItem7.TextSize = New System.Drawing.Size(86, 13)
        '
        'LayoutControlItem34
        '
        Me.LayoutControlItem34.Control = Me.txtIPTCCreatorPostalCode
        Me.LayoutControlItem34.CustomizationFormText = "Postal Code:"
        Me.LayoutControlItem34.Location = New System.Drawing.Point(168, 74)
        Me.LayoutControlItem34.Name = "LayoutControlItem34"
        Me.LayoutControlItem34.Size = New System.Drawing.Size(135, 24)
        Me.LayoutControlItem34.Text = "Postal Code:"
        Me.LayoutControlItem34.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.LayoutControlItem34.TextSize = New System.Drawing.Size(70, 20)
        Me.LayoutControlItem34.TextToControlDistance = 5
        '
        'LayoutControlItem6
        '
        Me.LayoutControlItem6.Control = Me.lblIPTCCopyright
        Me.LayoutControlItem6.CustomizationFormText = "Copyright:"
        Me.LayoutControlItem6.Location = New System.Drawing.Point(303, 74)
        Me.LayoutControlItem6.Name = "LayoutControlItem6"
        Me.LayoutControlItem6.Size = New System.Drawing.Size(281, 25)
        Me.LayoutControlItem6.Text = "Copyright:"
        Me.LayoutControlItem6.TextSize = New System.Drawing.Size(86, 13)
        '
        'LayoutControlItem10
        '
        Me.LayoutControlItem10.Control = Me.lblIPTCCredit
        Me.LayoutControlItem10.CustomizationFormText = "Credit:"
        Me.LayoutControlItem10.Location = New System.Drawing.Point(303, 49)
        Me.LayoutControlItem10.Name = "LayoutControlItem10"
        Me.LayoutControlItem10.Size = New System.Drawing.Size(281, 25)
        Me.LayoutControlItem10.Text = "Credit:"
        Me.LayoutControlItem10.TextSize = New System.Drawing.Size(86, 13)
        '
        'LayoutControlItem27
        '
        Me.LayoutControlItem27.Control = Me.txtIPTCUsageTerms
        Me.LayoutControlItem27.CustomizationFormText = "Usage Terms:"
        Me.LayoutControlItem27.Location = New System.Drawing.Point(303, 99)
        Me.LayoutControlItem27.Name = "LayoutControlItem27"
        Me.LayoutControlItem27.Size = New System.Drawing.Size(281, 24)
        Me.LayoutControlItem27.Text = "Usage Terms:"
        Me.LayoutControlItem27.TextSize = New System.Drawing.Size(86, 13)
        '
        'LayoutControlItem4
        '
        Me.LayoutControlItem4.Control = Me.lblIPTCByTitle
        Me.LayoutControlItem4.CustomizationFormText = "Creator's Jobtitle:"
        Me.LayoutControlItem4.Location = New System.Drawing.Point(303, 0)
        Me.LayoutControlItem4.Name = "LayoutControlItem4"
        Me.LayoutControlItem4.Size = New System.Drawing.Size(281, 25)
        Me.LayoutControlItem4.Text = "Creator's Jobtitle:"
        Me.LayoutControlItem4.TextSize = New System.Drawing.Size(86, 13)
        '
        'LayoutControlItem39
        '
        Me.LayoutControlItem39.Control = Me.txtIPTCCreatorCity
        Me.LayoutControlItem39.CustomizationFormText = "Creator City:"
        Me.LayoutControlItem39.Location = New System.Drawing.Point(0, 49)
        Me.LayoutControlItem39.Name = "LayoutControlItem39"
        Me.LayoutControlItem39.Size = New System.Drawing.Size(303, 25)
        Me.LayoutControlItem39.Text = "Creator City:"
        Me.LayoutControlItem39.TextSize = New System.Drawing.Size(86, 13)
        '
        'layoutGroupXMPViewer
        '
        Me.layoutGroupXMPViewer.CustomizationFormText = "XMP Viewer"
        Me.layoutGroupXMPViewer.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem23})
        Me.layoutGroupXMPViewer.Location = New System.Drawing.Point(0, 0)
        Me.layoutGroupXMPViewer.Name = "layoutGroupXMPViewer"
        Me.layoutGroupXMPViewer.Size = New System.Drawing.Size(584, 147)
        Me.layoutGroupXMPViewer.Text = "Advanced XMP Viewer"
        '
        'LayoutControlItem23
        '
        Me.LayoutControlItem23.Control = Me.treeXMP
        Me.LayoutControlItem23.CustomizationFormText = "XMP Information"
        Me.LayoutControlItem23.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem23.Name = "LayoutControlItem23"
        Me.LayoutControlItem23.Size = New System.Drawing.Size(584, 147)
        Me.LayoutControlItem23.Text = "XMP Information"
        Me.LayoutControlItem23.TextSize = New System.Drawing.Size(86, 13)
        '
        'lblIPTCSuppCategories
        '
        Me.lblIPTCSuppCategories.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblIPTCSuppCategories.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblIPTCSuppCategories.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIPTCSuppCategories.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblIPTCSuppCategories.Location = New System.Drawing.Point(656, 408)
        Me.lblIPTCSuppCategories.Name = "lblIPTCSuppCategories"
        Me.lblIPTCSuppCategories.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblIPTCSuppCategories.Size = New System.Drawing.Size(144, 20)
        Me.lblIPTCSuppCategories.TabIndex = 3
        Me.lblIPTCSuppCategories.Visible = False
        '
        'lblIPTCPriority
        '
        Me.lblIPTCPriority.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblIPTCPriority.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblIPTCPriority.Enabled = False
        Me.lblIPTCPriority.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIPTCPriority.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblIPTCPriority.Location = New System.Drawing.Point(680, 408)
        Me.lblIPTCPriority.Name = "lblIPTCPriority"
        Me.lblIPTCPriority.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblIPTCPriority.Size = New System.Drawing.Size(81, 24)
        Me.lblIPTCPriority.TabIndex = 46
        Me.lblIPTCPriority.Visible = False
        '
        'txtEdit
        '
        Me.txtEdit.AcceptsReturn = True
        Me.txtEdit.BackColor = System.Drawing.SystemColors.Window
        Me.txtEdit.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtEdit.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEdit.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtEdit.Location = New System.Drawing.Point(768, 400)
        Me.txtEdit.MaxLength = 0
        Me.txtEdit.Multiline = True
        Me.txtEdit.Name = "txtEdit"
        Me.txtEdit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtEdit.Size = New System.Drawing.Size(112, 37)
        Me.txtEdit.TabIndex = 37
        Me.txtEdit.TabStop = False
        Me.txtEdit.Text = "Text1"
        Me.txtEdit.Visible = False
        '
        'btnRemoveCategory
        '
        Me.btnRemoveCategory.Appearance.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRemoveCategory.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnRemoveCategory.Appearance.Options.UseFont = True
        Me.btnRemoveCategory.Appearance.Options.UseForeColor = True
        Me.btnRemoveCategory.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnRemoveCategory.Location = New System.Drawing.Point(656, 408)
        Me.btnRemoveCategory.Name = "btnRemoveCategory"
        Me.btnRemoveCategory.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnRemoveCategory.Size = New System.Drawing.Size(71, 24)
        Me.btnRemoveCategory.TabIndex = 51
        Me.btnRemoveCategory.Text = "Remove"
        Me.btnRemoveCategory.Visible = False
        '
        'btnAddCategory
        '
        Me.btnAddCategory.Appearance.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddCategory.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnAddCategory.Appearance.Options.UseFont = True
        Me.btnAddCategory.Appearance.Options.UseForeColor = True
        Me.btnAddCategory.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnAddCategory.Location = New System.Drawing.Point(656, 408)
        Me.btnAddCategory.Name = "btnAddCategory"
        Me.btnAddCategory.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnAddCategory.Size = New System.Drawing.Size(71, 24)
        Me.btnAddCategory.TabIndex = 50
        Me.btnAddCategory.Text = "Add"
        Me.btnAddCategory.Visible = False
        '
        'LayoutControlItem32
        '
        Me.LayoutControlItem32.CustomizationFormText = "XMP Information"
        Me.LayoutControlItem32.Location = New System.Drawing.Point(0, 96)
        Me.LayoutControlItem32.Name = "LayoutControlItem32"
        Me.LayoutControlItem32.Size = New System.Drawing.Size(691, 155)
        Me.LayoutControlItem32.Text = "XMP Information"
        Me.LayoutControlItem32.TextSize = New System.Drawing.Size(95, 20)
        Me.LayoutControlItem32.TextToControlDistance = 5
        '
        'ctlIPTCEditor
        '
        Me.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Appearance.Options.UseFont = True
        Me.Controls.Add(Me.layoutIPTCFields)
        Me.Controls.Add(Me.btnRemoveCategory)
        Me.Controls.Add(Me.btnAddCategory)
        Me.Controls.Add(Me.txtEdit)
        Me.Controls.Add(Me.lblIPTCSuppCategories)
        Me.Controls.Add(Me.lblIPTCPriority)
        Me.Controls.Add(Me.lblIPTCKeywords)
        Me.Controls.Add(Me.btnRemoveKeyword)
        Me.Controls.Add(Me.btnAddKeyword)
        Me.Controls.Add(Me._lblComments_29)
        Me.Name = "ctlIPTCEditor"
        Me.Size = New System.Drawing.Size(608, 347)
        CType(Me.txtIPTCCaption.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutIPTCFields, System.ComponentModel.ISupportInitialize).EndInit()
        Me.layoutIPTCFields.ResumeLayout(False)
        CType(Me.lblIPTCGenre.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lookupEditSubject.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lookupEditScene.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ctlIPTCDateTime.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ctlIPTCDateTime.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtIPTCLocation.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtIPTCCreatorEmailWork.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtIPTCCreatorTelephone.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtIPTCCreatorAddress.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtIPTCCreatorRegion.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtIPTCCreatorCountry.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtIPTCCreatorURLWork.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtIPTCCreatorPostalCode.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtIPTCUsageTerms.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtIPTCCreatorCity.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.treeXMP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem28, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem17, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutMainGroup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem18, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem19, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem21, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem22, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tabGroupIPTCData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutGroupImageData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem20, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem25, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem30, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem29, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem26, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem31, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutGroupCreatorInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem24, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem35, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem38, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem40, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem42, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem43, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem34, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem27, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem39, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutGroupXMPViewer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem23, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblComments, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem32, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
