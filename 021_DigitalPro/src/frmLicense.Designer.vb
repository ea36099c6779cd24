Partial Class frmLicense
#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
		If m_vb6FormDefInstance Is Nothing Then
			If m_InitializingDefInstance Then
				m_vb6FormDefInstance = Me
			Else
				Try
					If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
						m_vb6FormDefInstance = Me
					End If
				Catch
				End Try
			End If
		End If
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
	Public WithEvents txtUserName As System.Windows.Forms.TextBox
	Public WithEvents _txtSN_0 As System.Windows.Forms.TextBox
	Public WithEvents _txtSN_1 As System.Windows.Forms.TextBox
	Public WithEvents _txtSN_2 As System.Windows.Forms.TextBox
	Public WithEvents _txtSN_3 As System.Windows.Forms.TextBox
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents _Label1_0 As System.Windows.Forms.Label
	Public WithEvents _Label1_1 As System.Windows.Forms.Label
	Public WithEvents Frame1 As DevExpress.XtraEditors.GroupControl
	Public WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
	Public WithEvents btnOkay As DevExpress.XtraEditors.SimpleButton
	Public WithEvents Label1 As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents txtSN As Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray
	Friend WithEvents ShellNotifyIcon1 As LogicNP.ShellObjects.ShellNotifyIcon
	Public WithEvents btnBuy As DevExpress.XtraEditors.SimpleButton
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Frame1 = New DevExpress.XtraEditors.GroupControl
        Me.txtUserName = New System.Windows.Forms.TextBox
        Me._txtSN_0 = New System.Windows.Forms.TextBox
        Me._txtSN_1 = New System.Windows.Forms.TextBox
        Me._txtSN_2 = New System.Windows.Forms.TextBox
        Me._txtSN_3 = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me._Label1_0 = New System.Windows.Forms.Label
        Me._Label1_1 = New System.Windows.Forms.Label
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton
        Me.btnOkay = New DevExpress.XtraEditors.SimpleButton
        Me.Label1 = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.txtSN = New Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray(Me.components)
        Me.btnBuy = New DevExpress.XtraEditors.SimpleButton
        Me.ShellNotifyIcon1 = New LogicNP.ShellObjects.ShellNotifyIcon(Me.components)
        CType(Me.Frame1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame1.SuspendLayout()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSN, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ShellNotifyIcon1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Appearance.Options.UseBackColor = True
        Me.Frame1.Appearance.Options.UseForeColor = True
        Me.Frame1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowOnly
        Me.Frame1.Controls.Add(Me.txtUserName)
        Me.Frame1.Controls.Add(Me._txtSN_0)
        Me.Frame1.Controls.Add(Me._txtSN_1)
        Me.Frame1.Controls.Add(Me._txtSN_2)
        Me.Frame1.Controls.Add(Me._txtSN_3)
        Me.Frame1.Controls.Add(Me.Label3)
        Me.Frame1.Controls.Add(Me.Label2)
        Me.Frame1.Controls.Add(Me._Label1_0)
        Me.Frame1.Controls.Add(Me._Label1_1)
        Me.Frame1.Location = New System.Drawing.Point(8, 8)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(385, 187)
        Me.Frame1.TabIndex = 7
        Me.Frame1.Text = "User license information"
        '
        'txtUserName
        '
        Me.txtUserName.AcceptsReturn = True
        Me.txtUserName.BackColor = System.Drawing.SystemColors.Window
        Me.txtUserName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtUserName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUserName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtUserName.Location = New System.Drawing.Point(128, 59)
        Me.txtUserName.MaxLength = 0
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtUserName.Size = New System.Drawing.Size(240, 20)
        Me.txtUserName.TabIndex = 0
        '
        '_txtSN_0
        '
        Me._txtSN_0.AcceptsReturn = True
        Me._txtSN_0.BackColor = System.Drawing.SystemColors.Window
        Me._txtSN_0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtSN_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtSN_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSN.SetIndex(Me._txtSN_0, CType(0, Short))
        Me._txtSN_0.Location = New System.Drawing.Point(128, 93)
        Me._txtSN_0.MaxLength = 128
        Me._txtSN_0.Name = "_txtSN_0"
        Me._txtSN_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtSN_0.Size = New System.Drawing.Size(240, 20)
        Me._txtSN_0.TabIndex = 1
        '
        '_txtSN_1
        '
        Me._txtSN_1.AcceptsReturn = True
        Me._txtSN_1.BackColor = System.Drawing.SystemColors.Window
        Me._txtSN_1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtSN_1.Enabled = False
        Me._txtSN_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtSN_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSN.SetIndex(Me._txtSN_1, CType(1, Short))
        Me._txtSN_1.Location = New System.Drawing.Point(187, 202)
        Me._txtSN_1.MaxLength = 3
        Me._txtSN_1.Name = "_txtSN_1"
        Me._txtSN_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtSN_1.Size = New System.Drawing.Size(52, 20)
        Me._txtSN_1.TabIndex = 2
        Me._txtSN_1.Visible = False
        '
        '_txtSN_2
        '
        Me._txtSN_2.AcceptsReturn = True
        Me._txtSN_2.BackColor = System.Drawing.SystemColors.Window
        Me._txtSN_2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtSN_2.Enabled = False
        Me._txtSN_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtSN_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSN.SetIndex(Me._txtSN_2, CType(2, Short))
        Me._txtSN_2.Location = New System.Drawing.Point(247, 202)
        Me._txtSN_2.MaxLength = 8
        Me._txtSN_2.Name = "_txtSN_2"
        Me._txtSN_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtSN_2.Size = New System.Drawing.Size(86, 20)
        Me._txtSN_2.TabIndex = 3
        Me._txtSN_2.Visible = False
        '
        '_txtSN_3
        '
        Me._txtSN_3.AcceptsReturn = True
        Me._txtSN_3.BackColor = System.Drawing.SystemColors.Window
        Me._txtSN_3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtSN_3.Enabled = False
        Me._txtSN_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtSN_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSN.SetIndex(Me._txtSN_3, CType(3, Short))
        Me._txtSN_3.Location = New System.Drawing.Point(340, 202)
        Me._txtSN_3.MaxLength = 2
        Me._txtSN_3.Name = "_txtSN_3"
        Me._txtSN_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtSN_3.Size = New System.Drawing.Size(27, 20)
        Me._txtSN_3.TabIndex = 4
        Me._txtSN_3.Visible = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(26, 25)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(342, 27)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Current User Name and Serial Number:"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(34, 137)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(334, 45)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Enter the new User Name and Serial Number exactly as you received them when you r" & _
            "eceived your license. If you do not have a serial number, please purchase one be" & _
            "fore continuing."
        '
        '_Label1_0
        '
        Me._Label1_0.BackColor = System.Drawing.Color.Transparent
        Me._Label1_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label1_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.SetIndex(Me._Label1_0, CType(0, Short))
        Me._Label1_0.Location = New System.Drawing.Point(8, 59)
        Me._Label1_0.Name = "_Label1_0"
        Me._Label1_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_0.Size = New System.Drawing.Size(104, 19)
        Me._Label1_0.TabIndex = 9
        Me._Label1_0.Text = "User Name:"
        Me._Label1_0.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_Label1_1
        '
        Me._Label1_1.BackColor = System.Drawing.Color.Transparent
        Me._Label1_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label1_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.SetIndex(Me._Label1_1, CType(1, Short))
        Me._Label1_1.Location = New System.Drawing.Point(8, 93)
        Me._Label1_1.Name = "_Label1_1"
        Me._Label1_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_1.Size = New System.Drawing.Size(104, 19)
        Me._Label1_1.TabIndex = 8
        Me._Label1_1.Text = "Serial Number:"
        Me._Label1_1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnCancel
        '
        Me.btnCancel.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCancel.Appearance.Options.UseFont = True
        Me.btnCancel.Appearance.Options.UseForeColor = True
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(410, 42)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCancel.Size = New System.Drawing.Size(94, 27)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "Cancel"
        '
        'btnOkay
        '
        Me.btnOkay.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOkay.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnOkay.Appearance.Options.UseFont = True
        Me.btnOkay.Appearance.Options.UseForeColor = True
        Me.btnOkay.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnOkay.Location = New System.Drawing.Point(410, 8)
        Me.btnOkay.Name = "btnOkay"
        Me.btnOkay.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnOkay.Size = New System.Drawing.Size(94, 27)
        Me.btnOkay.TabIndex = 5
        Me.btnOkay.Text = "Okay"
        '
        'btnBuy
        '
        Me.btnBuy.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBuy.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnBuy.Appearance.Options.UseFont = True
        Me.btnBuy.Appearance.Options.UseForeColor = True
        Me.btnBuy.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnBuy.Location = New System.Drawing.Point(408, 120)
        Me.btnBuy.Name = "btnBuy"
        Me.btnBuy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnBuy.Size = New System.Drawing.Size(94, 27)
        Me.btnBuy.TabIndex = 8
        Me.btnBuy.Text = "Buy"
        '
        'ShellNotifyIcon1
        '
        Me.ShellNotifyIcon1.Host = Me
        '
        'frmLicense
        '
        Me.AcceptButton = Me.btnOkay
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Appearance.Options.UseBackColor = True
        Me.Appearance.Options.UseFont = True
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(622, 256)
        Me.Controls.Add(Me.btnBuy)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOkay)
        Me.Location = New System.Drawing.Point(4, 23)
        Me.Name = "frmLicense"
        Me.Text = "DigitalPro: License Information"
        CType(Me.Frame1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSN, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ShellNotifyIcon1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
