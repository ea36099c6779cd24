<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmOffline
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents lblStatus As System.Windows.Forms.Label
	Public WithEvents Frame4 As DevExpress.XtraEditors.GroupControl
    Public WithEvents Frame3 As DevExpress.XtraEditors.GroupControl
	Public WithEvents txtCatalogDescription As System.Windows.Forms.TextBox
	Public WithEvents txtCatalogName As System.Windows.Forms.TextBox
	Public WithEvents _lblText_4 As System.Windows.Forms.Label
	Public WithEvents _lblText_3 As System.Windows.Forms.Label
	Public WithEvents Frame2 As DevExpress.XtraEditors.GroupControl
	Public WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
	Public WithEvents btnCatalog As DevExpress.XtraEditors.SimpleButton
	Public WithEvents chkCatalogSubFolders As System.Windows.Forms.CheckBox
	Public WithEvents btnMediaPath As DevExpress.XtraEditors.SimpleButton
	Public WithEvents _lblText_2 As System.Windows.Forms.Label
	Public WithEvents _lblText_0 As System.Windows.Forms.Label
	Public WithEvents lblMediaPath As System.Windows.Forms.Label
	Public WithEvents lblSN As System.Windows.Forms.Label
	Public WithEvents lblVolumeName As System.Windows.Forms.Label
	Public WithEvents _lblText_1 As System.Windows.Forms.Label
	Public WithEvents Frame1 As DevExpress.XtraEditors.GroupControl
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
    Friend WithEvents btnHelp As DevExpress.XtraEditors.SimpleButton
#End Region
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOffline))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Frame4 = New DevExpress.XtraEditors.GroupControl()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.Frame3 = New DevExpress.XtraEditors.GroupControl()
        Me.Frame2 = New DevExpress.XtraEditors.GroupControl()
        Me.txtCatalogDescription = New System.Windows.Forms.TextBox()
        Me.txtCatalogName = New System.Windows.Forms.TextBox()
        Me._lblText_4 = New System.Windows.Forms.Label()
        Me._lblText_3 = New System.Windows.Forms.Label()
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.btnCatalog = New DevExpress.XtraEditors.SimpleButton()
        Me.Frame1 = New DevExpress.XtraEditors.GroupControl()
        Me.chkCatalogSubFolders = New System.Windows.Forms.CheckBox()
        Me.btnMediaPath = New DevExpress.XtraEditors.SimpleButton()
        Me._lblText_2 = New System.Windows.Forms.Label()
        Me._lblText_0 = New System.Windows.Forms.Label()
        Me.lblMediaPath = New System.Windows.Forms.Label()
        Me.lblSN = New System.Windows.Forms.Label()
        Me.lblVolumeName = New System.Windows.Forms.Label()
        Me._lblText_1 = New System.Windows.Forms.Label()
        Me.btnHelp = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.Frame4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame4.SuspendLayout()
        CType(Me.Frame3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Frame2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame2.SuspendLayout()
        CType(Me.Frame1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame4
        '
        Me.Frame4.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Appearance.Options.UseBackColor = True
        Me.Frame4.Appearance.Options.UseForeColor = True
        Me.Frame4.Controls.Add(Me.lblStatus)
        Me.Frame4.Location = New System.Drawing.Point(7, 403)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame4.Size = New System.Drawing.Size(640, 92)
        Me.Frame4.TabIndex = 16
        Me.Frame4.Text = "Archiving Status:"
        '
        'lblStatus
        '
        Me.lblStatus.BackColor = System.Drawing.Color.Transparent
        Me.lblStatus.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStatus.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStatus.Location = New System.Drawing.Point(22, 27)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStatus.Size = New System.Drawing.Size(605, 49)
        Me.lblStatus.TabIndex = 17
        '
        'Frame3
        '
        Me.Frame3.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Appearance.Options.UseBackColor = True
        Me.Frame3.Appearance.Options.UseForeColor = True
        Me.Frame3.Location = New System.Drawing.Point(8, 307)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(640, 90)
        Me.Frame3.TabIndex = 15
        Me.Frame3.Text = "Archiving Options:"
        '
        'Frame2
        '
        Me.Frame2.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Appearance.Options.UseBackColor = True
        Me.Frame2.Appearance.Options.UseForeColor = True
        Me.Frame2.Controls.Add(Me.txtCatalogDescription)
        Me.Frame2.Controls.Add(Me.txtCatalogName)
        Me.Frame2.Controls.Add(Me._lblText_4)
        Me.Frame2.Controls.Add(Me._lblText_3)
        Me.Frame2.Location = New System.Drawing.Point(8, 171)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(640, 128)
        Me.Frame2.TabIndex = 12
        Me.Frame2.Text = "New Offline Archive Entry Information:"
        '
        'txtCatalogDescription
        '
        Me.txtCatalogDescription.AcceptsReturn = True
        Me.txtCatalogDescription.BackColor = System.Drawing.SystemColors.Window
        Me.txtCatalogDescription.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCatalogDescription.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCatalogDescription.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCatalogDescription.Location = New System.Drawing.Point(217, 76)
        Me.txtCatalogDescription.MaxLength = 0
        Me.txtCatalogDescription.Name = "txtCatalogDescription"
        Me.txtCatalogDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCatalogDescription.Size = New System.Drawing.Size(354, 31)
        Me.txtCatalogDescription.TabIndex = 18
        Me.txtCatalogDescription.Visible = False
        '
        'txtCatalogName
        '
        Me.txtCatalogName.AcceptsReturn = True
        Me.txtCatalogName.BackColor = System.Drawing.SystemColors.Window
        Me.txtCatalogName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCatalogName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCatalogName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCatalogName.Location = New System.Drawing.Point(217, 37)
        Me.txtCatalogName.MaxLength = 0
        Me.txtCatalogName.Name = "txtCatalogName"
        Me.txtCatalogName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCatalogName.Size = New System.Drawing.Size(354, 31)
        Me.txtCatalogName.TabIndex = 14
        '
        '_lblText_4
        '
        Me._lblText_4.BackColor = System.Drawing.Color.Transparent
        Me._lblText_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblText_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblText_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblText_4.Location = New System.Drawing.Point(18, 76)
        Me._lblText_4.Name = "_lblText_4"
        Me._lblText_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblText_4.Size = New System.Drawing.Size(191, 40)
        Me._lblText_4.TabIndex = 19
        Me._lblText_4.Text = "Archive Entry Description:"
        Me._lblText_4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._lblText_4.Visible = False
        '
        '_lblText_3
        '
        Me._lblText_3.BackColor = System.Drawing.Color.Transparent
        Me._lblText_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblText_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblText_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblText_3.Location = New System.Drawing.Point(22, 37)
        Me._lblText_3.Name = "_lblText_3"
        Me._lblText_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblText_3.Size = New System.Drawing.Size(184, 28)
        Me._lblText_3.TabIndex = 13
        Me._lblText_3.Text = "Archive Entry Name:"
        Me._lblText_3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnCancel
        '
        Me.btnCancel.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCancel.Appearance.Options.UseFont = True
        Me.btnCancel.Appearance.Options.UseForeColor = True
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(657, 76)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCancel.Size = New System.Drawing.Size(93, 37)
        Me.btnCancel.TabIndex = 11
        Me.btnCancel.Text = "Close"
        '
        'btnCatalog
        '
        Me.btnCatalog.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCatalog.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCatalog.Appearance.Options.UseFont = True
        Me.btnCatalog.Appearance.Options.UseForeColor = True
        Me.btnCatalog.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCatalog.Location = New System.Drawing.Point(657, 25)
        Me.btnCatalog.Name = "btnCatalog"
        Me.btnCatalog.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCatalog.Size = New System.Drawing.Size(93, 39)
        Me.btnCatalog.TabIndex = 10
        Me.btnCatalog.Text = "Go"
        '
        'Frame1
        '
        Me.Frame1.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Appearance.Options.UseBackColor = True
        Me.Frame1.Appearance.Options.UseForeColor = True
        Me.Frame1.Controls.Add(Me.chkCatalogSubFolders)
        Me.Frame1.Controls.Add(Me.btnMediaPath)
        Me.Frame1.Controls.Add(Me._lblText_2)
        Me.Frame1.Controls.Add(Me._lblText_0)
        Me.Frame1.Controls.Add(Me.lblMediaPath)
        Me.Frame1.Controls.Add(Me.lblSN)
        Me.Frame1.Controls.Add(Me.lblVolumeName)
        Me.Frame1.Controls.Add(Me._lblText_1)
        Me.Frame1.Location = New System.Drawing.Point(8, 8)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(640, 155)
        Me.Frame1.TabIndex = 2
        Me.Frame1.Text = "Location of Archival media to add:"
        '
        'chkCatalogSubFolders
        '
        Me.chkCatalogSubFolders.BackColor = System.Drawing.Color.Transparent
        Me.chkCatalogSubFolders.Checked = True
        Me.chkCatalogSubFolders.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCatalogSubFolders.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCatalogSubFolders.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCatalogSubFolders.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCatalogSubFolders.Location = New System.Drawing.Point(46, 114)
        Me.chkCatalogSubFolders.Name = "chkCatalogSubFolders"
        Me.chkCatalogSubFolders.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCatalogSubFolders.Size = New System.Drawing.Size(195, 26)
        Me.chkCatalogSubFolders.TabIndex = 20
        Me.chkCatalogSubFolders.Text = "Include sub-folders"
        Me.chkCatalogSubFolders.UseVisualStyleBackColor = False
        '
        'btnMediaPath
        '
        Me.btnMediaPath.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMediaPath.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnMediaPath.Appearance.Options.UseFont = True
        Me.btnMediaPath.Appearance.Options.UseForeColor = True
        Me.btnMediaPath.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnMediaPath.Image = CType(resources.GetObject("btnMediaPath.Image"), System.Drawing.Image)
        Me.btnMediaPath.Location = New System.Drawing.Point(507, 38)
        Me.btnMediaPath.Name = "btnMediaPath"
        Me.btnMediaPath.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnMediaPath.Size = New System.Drawing.Size(30, 23)
        Me.btnMediaPath.TabIndex = 6
        '
        '_lblText_2
        '
        Me._lblText_2.BackColor = System.Drawing.Color.Transparent
        Me._lblText_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblText_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblText_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblText_2.Location = New System.Drawing.Point(382, 85)
        Me._lblText_2.Name = "_lblText_2"
        Me._lblText_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblText_2.Size = New System.Drawing.Size(100, 42)
        Me._lblText_2.TabIndex = 9
        Me._lblText_2.Text = "Media Serial Number:"
        '
        '_lblText_0
        '
        Me._lblText_0.BackColor = System.Drawing.Color.Transparent
        Me._lblText_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblText_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblText_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblText_0.Location = New System.Drawing.Point(22, 76)
        Me._lblText_0.Name = "_lblText_0"
        Me._lblText_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblText_0.Size = New System.Drawing.Size(141, 38)
        Me._lblText_0.TabIndex = 8
        Me._lblText_0.Text = "Volume Name:"
        Me._lblText_0.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblMediaPath
        '
        Me.lblMediaPath.BackColor = System.Drawing.Color.Transparent
        Me.lblMediaPath.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMediaPath.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMediaPath.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMediaPath.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMediaPath.Location = New System.Drawing.Point(179, 37)
        Me.lblMediaPath.Name = "lblMediaPath"
        Me.lblMediaPath.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMediaPath.Size = New System.Drawing.Size(320, 28)
        Me.lblMediaPath.TabIndex = 7
        '
        'lblSN
        '
        Me.lblSN.BackColor = System.Drawing.Color.Transparent
        Me.lblSN.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSN.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSN.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSN.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSN.Location = New System.Drawing.Point(491, 85)
        Me.lblSN.Name = "lblSN"
        Me.lblSN.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSN.Size = New System.Drawing.Size(119, 26)
        Me.lblSN.TabIndex = 5
        '
        'lblVolumeName
        '
        Me.lblVolumeName.BackColor = System.Drawing.Color.Transparent
        Me.lblVolumeName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblVolumeName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblVolumeName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVolumeName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVolumeName.Location = New System.Drawing.Point(179, 85)
        Me.lblVolumeName.Name = "lblVolumeName"
        Me.lblVolumeName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblVolumeName.Size = New System.Drawing.Size(149, 26)
        Me.lblVolumeName.TabIndex = 4
        '
        '_lblText_1
        '
        Me._lblText_1.BackColor = System.Drawing.Color.Transparent
        Me._lblText_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblText_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblText_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblText_1.Location = New System.Drawing.Point(8, 31)
        Me._lblText_1.Name = "_lblText_1"
        Me._lblText_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblText_1.Size = New System.Drawing.Size(147, 37)
        Me._lblText_1.TabIndex = 3
        Me._lblText_1.Text = "Offline Media Path:"
        Me._lblText_1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(660, 130)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(87, 26)
        Me.btnHelp.TabIndex = 24
        Me.btnHelp.Text = "Help"
        '
        'frmOffline
        '
        Me.AcceptButton = Me.btnCatalog
        Me.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Appearance.Options.UseFont = True
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.AutoScroll = True
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(759, 502)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnCatalog)
        Me.Controls.Add(Me.Frame1)
        Me.Location = New System.Drawing.Point(4, 36)
        Me.Name = "frmOffline"
        Me.Text = "DigitalPro: Archive CD or DVD for Offline Browsing"
        CType(Me.Frame4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame4.ResumeLayout(False)
        CType(Me.Frame3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Frame2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame2.ResumeLayout(False)
        CType(Me.Frame1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
