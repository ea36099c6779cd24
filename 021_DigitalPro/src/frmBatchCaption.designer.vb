<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBatchCaption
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
	Public WithEvents Frame2 As DevExpress.XtraEditors.GroupControl
	Public WithEvents btnCopyData As DevExpress.XtraEditors.SimpleButton
	Public WithEvents btnApply As DevExpress.XtraEditors.SimpleButton
	Public WithEvents Frame1 As DevExpress.XtraEditors.GroupControl
	Public WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
	Public WithEvents btnOkay As DevExpress.XtraEditors.SimpleButton
	Friend WithEvents btnSaveIPTC As DevExpress.XtraEditors.SimpleButton
	Friend WithEvents btnLoadIPTC As DevExpress.XtraEditors.SimpleButton
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents progStatus As DevExpress.XtraEditors.ProgressBarControl
	Public WithEvents lblStatus As System.Windows.Forms.Label
	Friend WithEvents CtlIPTCEdit As DigitalPro.ctlIPTCEditor
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBatchCaption))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.Frame2 = New DevExpress.XtraEditors.GroupControl
		Me.lblStatus = New System.Windows.Forms.Label
		Me.progStatus = New DevExpress.XtraEditors.ProgressBarControl
		Me.btnCopyData = New DevExpress.XtraEditors.SimpleButton
		Me.btnApply = New DevExpress.XtraEditors.SimpleButton
		Me.Frame1 = New DevExpress.XtraEditors.GroupControl
		Me.CtlIPTCEdit = New DigitalPro.ctlIPTCEditor
		Me.btnCancel = New DevExpress.XtraEditors.SimpleButton
		Me.btnOkay = New DevExpress.XtraEditors.SimpleButton
		Me.btnSaveIPTC = New DevExpress.XtraEditors.SimpleButton
		Me.btnLoadIPTC = New DevExpress.XtraEditors.SimpleButton
		Me.Label1 = New System.Windows.Forms.Label
		CType(Me.Frame2, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Frame2.SuspendLayout()
		CType(Me.progStatus.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.Frame1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Frame1.SuspendLayout()
		Me.SuspendLayout()
		'
		'Frame2
		'
		Me.Frame2.Appearance.BackColor = System.Drawing.Color.Transparent
		Me.Frame2.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame2.Appearance.Options.UseBackColor = True
		Me.Frame2.Appearance.Options.UseForeColor = True
		Me.Frame2.Controls.Add(Me.lblStatus)
		Me.Frame2.Controls.Add(Me.progStatus)
		Me.Frame2.Location = New System.Drawing.Point(10, 482)
		Me.Frame2.Name = "Frame2"
		Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame2.Size = New System.Drawing.Size(683, 88)
		Me.Frame2.TabIndex = 6
		Me.Frame2.Text = "Status:"
		'
		'lblStatus
		'
		Me.lblStatus.BackColor = System.Drawing.Color.Transparent
		Me.lblStatus.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblStatus.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblStatus.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblStatus.Location = New System.Drawing.Point(17, 31)
		Me.lblStatus.Name = "lblStatus"
		Me.lblStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblStatus.Size = New System.Drawing.Size(661, 25)
		Me.lblStatus.TabIndex = 8
		'
		'progStatus
		'
		Me.progStatus.Location = New System.Drawing.Point(20, 59)
		Me.progStatus.Name = "progStatus"
		Me.progStatus.Properties.ProgressViewStyle = DevExpress.XtraEditors.Controls.ProgressViewStyle.Broken
		Me.progStatus.Properties.ShowTitle = True
		Me.progStatus.Size = New System.Drawing.Size(658, 21)
		Me.progStatus.TabIndex = 0
		'
		'btnCopyData
		'
		Me.btnCopyData.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnCopyData.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnCopyData.Appearance.Options.UseFont = True
		Me.btnCopyData.Appearance.Options.UseForeColor = True
		Me.btnCopyData.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnCopyData.Location = New System.Drawing.Point(699, 164)
		Me.btnCopyData.Name = "btnCopyData"
		Me.btnCopyData.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnCopyData.Size = New System.Drawing.Size(102, 30)
		Me.btnCopyData.TabIndex = 5
		Me.btnCopyData.Text = "Use my Info"
		'
		'btnApply
		'
		Me.btnApply.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnApply.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnApply.Appearance.Options.UseFont = True
		Me.btnApply.Appearance.Options.UseForeColor = True
		Me.btnApply.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnApply.Location = New System.Drawing.Point(699, 52)
		Me.btnApply.Name = "btnApply"
		Me.btnApply.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnApply.Size = New System.Drawing.Size(102, 33)
		Me.btnApply.TabIndex = 4
		Me.btnApply.Text = "Apply"
		'
		'Frame1
		'
		Me.Frame1.Appearance.BackColor = System.Drawing.Color.Transparent
		Me.Frame1.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Appearance.Options.UseBackColor = True
		Me.Frame1.Appearance.Options.UseForeColor = True
		Me.Frame1.Controls.Add(Me.CtlIPTCEdit)
		Me.Frame1.Location = New System.Drawing.Point(10, 10)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(683, 466)
		Me.Frame1.TabIndex = 2
		Me.Frame1.Text = "IPTC Properties to assign to all selected images"
		'
		'CtlIPTCEdit
		'
		Me.CtlIPTCEdit.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CtlIPTCEdit.Appearance.Options.UseFont = True
		Me.CtlIPTCEdit.Location = New System.Drawing.Point(5, 24)
		Me.CtlIPTCEdit.Name = "CtlIPTCEdit"
		Me.CtlIPTCEdit.Size = New System.Drawing.Size(678, 437)
		Me.CtlIPTCEdit.TabIndex = 0
		'
		'btnCancel
		'
		Me.btnCancel.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnCancel.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnCancel.Appearance.Options.UseFont = True
		Me.btnCancel.Appearance.Options.UseForeColor = True
		Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.btnCancel.Location = New System.Drawing.Point(699, 100)
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnCancel.Size = New System.Drawing.Size(102, 30)
		Me.btnCancel.TabIndex = 1
		Me.btnCancel.Text = "Cancel"
		'
		'btnOkay
		'
		Me.btnOkay.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnOkay.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnOkay.Appearance.Options.UseFont = True
		Me.btnOkay.Appearance.Options.UseForeColor = True
		Me.btnOkay.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnOkay.DialogResult = System.Windows.Forms.DialogResult.OK
		Me.btnOkay.Location = New System.Drawing.Point(699, 12)
		Me.btnOkay.Name = "btnOkay"
		Me.btnOkay.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnOkay.Size = New System.Drawing.Size(102, 31)
		Me.btnOkay.TabIndex = 0
		Me.btnOkay.Text = "OK"
		'
		'btnSaveIPTC
		'
		Me.btnSaveIPTC.Location = New System.Drawing.Point(699, 260)
		Me.btnSaveIPTC.Name = "btnSaveIPTC"
		Me.btnSaveIPTC.Size = New System.Drawing.Size(102, 24)
		Me.btnSaveIPTC.TabIndex = 7
		Me.btnSaveIPTC.Text = "Save ..."
		'
		'btnLoadIPTC
		'
		Me.btnLoadIPTC.Location = New System.Drawing.Point(699, 228)
		Me.btnLoadIPTC.Name = "btnLoadIPTC"
		Me.btnLoadIPTC.Size = New System.Drawing.Size(102, 21)
		Me.btnLoadIPTC.TabIndex = 8
		Me.btnLoadIPTC.Text = "Load ..."
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.Color.Transparent
		Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.Location = New System.Drawing.Point(699, 212)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(94, 13)
		Me.Label1.TabIndex = 9
		Me.Label1.Text = "Templates:"
		Me.Label1.Visible = False
		'
		'frmBatchCaption
		'
		Me.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Appearance.Options.UseFont = True
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.AutoScroll = True
		Me.CancelButton = Me.btnCancel
		Me.ClientSize = New System.Drawing.Size(813, 582)
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.btnLoadIPTC)
		Me.Controls.Add(Me.btnSaveIPTC)
		Me.Controls.Add(Me.Frame2)
		Me.Controls.Add(Me.btnCopyData)
		Me.Controls.Add(Me.btnApply)
		Me.Controls.Add(Me.Frame1)
		Me.Controls.Add(Me.btnCancel)
		Me.Controls.Add(Me.btnOkay)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(184, 251)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmBatchCaption"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "DigitalPro: Batch IPTC Caption"
		CType(Me.Frame2, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Frame2.ResumeLayout(False)
		CType(Me.progStatus.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Frame1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Frame1.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
