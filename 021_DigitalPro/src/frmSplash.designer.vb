<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSplash
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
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
    Public WithEvents ctlTimer As System.Windows.Forms.Timer
    Public WithEvents cmdDemo As DevExpress.XtraEditors.SimpleButton
    Public WithEvents btnSerialNumber As DevExpress.XtraEditors.SimpleButton
    Public WithEvents btnBuy As DevExpress.XtraEditors.SimpleButton
    Public WithEvents lblDaysLeft As System.Windows.Forms.Label
    Public WithEvents _Label1_0 As System.Windows.Forms.Label
    Public WithEvents lblLicenseTo As System.Windows.Forms.Label
    Public WithEvents lblPlatform As System.Windows.Forms.Label
    Public WithEvents lblVersion As System.Windows.Forms.Label
    Public WithEvents lblCompany As System.Windows.Forms.Label
    Public WithEvents lblCopyright As System.Windows.Forms.Label
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ctlTimerOpacity As System.Windows.Forms.Timer
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ShellNotifyIcon1 As LogicNP.ShellObjects.ShellNotifyIcon
    Friend WithEvents viewDPLogo As Atalasoft.Imaging.WinControls.WorkspaceViewer
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSplash))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ctlTimer = New System.Windows.Forms.Timer(Me.components)
        Me.cmdDemo = New DevExpress.XtraEditors.SimpleButton
        Me.btnSerialNumber = New DevExpress.XtraEditors.SimpleButton
        Me.btnBuy = New DevExpress.XtraEditors.SimpleButton
        Me.lblDaysLeft = New System.Windows.Forms.Label
        Me._Label1_0 = New System.Windows.Forms.Label
        Me.lblLicenseTo = New System.Windows.Forms.Label
        Me.lblPlatform = New System.Windows.Forms.Label
        Me.lblVersion = New System.Windows.Forms.Label
        Me.lblCompany = New System.Windows.Forms.Label
        Me.lblCopyright = New System.Windows.Forms.Label
        Me.viewDPLogo = New Atalasoft.Imaging.WinControls.WorkspaceViewer
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.ctlTimerOpacity = New System.Windows.Forms.Timer(Me.components)
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl
        Me.ShellNotifyIcon1 = New LogicNP.ShellObjects.ShellNotifyIcon(Me.components)
        CType(Me.ShellNotifyIcon1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ctlTimer
        '
        Me.ctlTimer.Interval = 2000
        '
        'cmdDemo
        '
        Me.cmdDemo.Appearance.BackColor = System.Drawing.SystemColors.Desktop
        Me.cmdDemo.Appearance.Font = New System.Drawing.Font("Arial", 8, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDemo.Appearance.ForeColor = System.Drawing.Color.Black
        Me.cmdDemo.Appearance.Options.UseBackColor = True
        Me.cmdDemo.Appearance.Options.UseFont = True
        Me.cmdDemo.Appearance.Options.UseForeColor = True
        Me.cmdDemo.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDemo.Location = New System.Drawing.Point(29, 300)
        Me.cmdDemo.Name = "cmdDemo"
        Me.cmdDemo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDemo.Size = New System.Drawing.Size(133, 39)
        Me.cmdDemo.TabIndex = 29
        Me.cmdDemo.Text = "&Try it out..."
        '
        'btnSerialNumber
        '
        Me.btnSerialNumber.Appearance.BackColor = System.Drawing.SystemColors.Desktop
        Me.btnSerialNumber.Appearance.Font = New System.Drawing.Font("Arial", 9.6!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSerialNumber.Appearance.ForeColor = System.Drawing.Color.Black
        Me.btnSerialNumber.Appearance.Options.UseBackColor = True
        Me.btnSerialNumber.Appearance.Options.UseFont = True
        Me.btnSerialNumber.Appearance.Options.UseForeColor = True
        Me.btnSerialNumber.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnSerialNumber.Location = New System.Drawing.Point(365, 300)
        Me.btnSerialNumber.Name = "btnSerialNumber"
        Me.btnSerialNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnSerialNumber.Size = New System.Drawing.Size(153, 39)
        Me.btnSerialNumber.TabIndex = 28
        Me.btnSerialNumber.Text = "&Enter License..."
        '
        'btnBuy
        '
        Me.btnBuy.Appearance.BackColor = System.Drawing.SystemColors.Desktop
        Me.btnBuy.Appearance.Font = New System.Drawing.Font("Arial", 9.6!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBuy.Appearance.ForeColor = System.Drawing.Color.Black
        Me.btnBuy.Appearance.Options.UseBackColor = True
        Me.btnBuy.Appearance.Options.UseFont = True
        Me.btnBuy.Appearance.Options.UseForeColor = True
        Me.btnBuy.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnBuy.Location = New System.Drawing.Point(181, 300)
        Me.btnBuy.Name = "btnBuy"
        Me.btnBuy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnBuy.Size = New System.Drawing.Size(169, 39)
        Me.btnBuy.TabIndex = 27
        Me.btnBuy.Text = "&Purchase..."
        '
        'lblDaysLeft
        '
        Me.lblDaysLeft.BackColor = System.Drawing.Color.Transparent
        Me.lblDaysLeft.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDaysLeft.Font = New System.Drawing.Font("Arial", 9.6!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDaysLeft.ForeColor = System.Drawing.Color.White
        Me.lblDaysLeft.Location = New System.Drawing.Point(29, 39)
        Me.lblDaysLeft.Name = "lblDaysLeft"
        Me.lblDaysLeft.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDaysLeft.Size = New System.Drawing.Size(489, 20)
        Me.lblDaysLeft.TabIndex = 26
        Me.lblDaysLeft.Text = "(trial days left)"
        Me.lblDaysLeft.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        '_Label1_0
        '
        Me._Label1_0.BackColor = System.Drawing.Color.Transparent
        Me._Label1_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_0.Font = New System.Drawing.Font("Arial", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label1_0.ForeColor = System.Drawing.Color.Gold
        Me._Label1_0.Location = New System.Drawing.Point(28, 271)
        Me._Label1_0.Name = "_Label1_0"
        Me._Label1_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_0.Size = New System.Drawing.Size(489, 26)
        Me._Label1_0.TabIndex = 23
        Me._Label1_0.Text = "The Best DAM Software. Period!"
        Me._Label1_0.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblLicenseTo
        '
        Me.lblLicenseTo.BackColor = System.Drawing.Color.Transparent
        Me.lblLicenseTo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLicenseTo.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLicenseTo.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblLicenseTo.Location = New System.Drawing.Point(29, 14)
        Me.lblLicenseTo.Name = "lblLicenseTo"
        Me.lblLicenseTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLicenseTo.Size = New System.Drawing.Size(489, 19)
        Me.lblLicenseTo.TabIndex = 17
        Me.lblLicenseTo.Text = "Licensed To"
        Me.lblLicenseTo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPlatform
        '
        Me.lblPlatform.AutoSize = True
        Me.lblPlatform.BackColor = System.Drawing.Color.Transparent
        Me.lblPlatform.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPlatform.Font = New System.Drawing.Font("Arial", 13.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPlatform.ForeColor = System.Drawing.Color.MistyRose
        Me.lblPlatform.Location = New System.Drawing.Point(88, 381)
        Me.lblPlatform.Name = "lblPlatform"
        Me.lblPlatform.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPlatform.Size = New System.Drawing.Size(94, 22)
        Me.lblPlatform.TabIndex = 21
        Me.lblPlatform.Text = "Windows"
        '
        'lblVersion
        '
        Me.lblVersion.AutoSize = True
        Me.lblVersion.BackColor = System.Drawing.Color.Transparent
        Me.lblVersion.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblVersion.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersion.ForeColor = System.Drawing.Color.MistyRose
        Me.lblVersion.Location = New System.Drawing.Point(88, 414)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblVersion.Size = New System.Drawing.Size(114, 19)
        Me.lblVersion.TabIndex = 20
        Me.lblVersion.Text = "(version here)"
        '
        'lblCompany
        '
        Me.lblCompany.BackColor = System.Drawing.Color.Transparent
        Me.lblCompany.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCompany.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCompany.ForeColor = System.Drawing.Color.MistyRose
        Me.lblCompany.Location = New System.Drawing.Point(89, 460)
        Me.lblCompany.Name = "lblCompany"
        Me.lblCompany.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCompany.Size = New System.Drawing.Size(262, 16)
        Me.lblCompany.TabIndex = 19
        Me.lblCompany.Text = "Northwind Imaging. 2000-2016"
        '
        'lblCopyright
        '
        Me.lblCopyright.BackColor = System.Drawing.Color.Transparent
        Me.lblCopyright.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCopyright.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCopyright.ForeColor = System.Drawing.Color.MistyRose
        Me.lblCopyright.Location = New System.Drawing.Point(89, 440)
        Me.lblCopyright.Name = "lblCopyright"
        Me.lblCopyright.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCopyright.Size = New System.Drawing.Size(262, 15)
        Me.lblCopyright.TabIndex = 18
        Me.lblCopyright.Text = "Copyright.  All right reserved."
        '
        'viewDPLogo
        '
        Me.viewDPLogo.AntialiasDisplay = Atalasoft.Imaging.WinControls.AntialiasDisplayMode.Adaptive
        Me.viewDPLogo.AutoZoom = Atalasoft.Imaging.WinControls.AutoZoomMode.FitAlways
        Me.viewDPLogo.BackColor = System.Drawing.Color.Transparent
        Me.viewDPLogo.Centered = True
        Me.viewDPLogo.DisplayProfile = Nothing
        Me.viewDPLogo.Image = CType(resources.GetObject("viewDPLogo.Image"), Atalasoft.Imaging.AtalaImage)
        Me.viewDPLogo.Location = New System.Drawing.Point(58, 60)
        Me.viewDPLogo.Magnifier.BackColor = System.Drawing.Color.White
        Me.viewDPLogo.Magnifier.BorderColor = System.Drawing.Color.Black
        Me.viewDPLogo.Magnifier.Size = New System.Drawing.Size(100, 100)
        Me.viewDPLogo.Name = "viewDPLogo"
        Me.viewDPLogo.OutputProfile = Nothing
        Me.viewDPLogo.Selection = Nothing
        Me.viewDPLogo.Size = New System.Drawing.Size(450, 210)
        Me.viewDPLogo.TabIndex = 34
        Me.viewDPLogo.Zoom = 0.75
        '
        'LabelControl1
        '
        Me.LabelControl1.Appearance.Font = New System.Drawing.Font("Impact", 48.0!)
        Me.LabelControl1.Appearance.ForeColor = System.Drawing.Color.OrangeRed
        Me.LabelControl1.Location = New System.Drawing.Point(616, 23)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(0, 80)
        Me.LabelControl1.TabIndex = 35
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.MistyRose
        Me.Label1.Location = New System.Drawing.Point(29, 241)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(489, 21)
        Me.Label1.TabIndex = 36
        Me.Label1.Text = "from Northwind Imaging"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.MistyRose
        Me.Label2.Location = New System.Drawing.Point(424, 381)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(270, 52)
        Me.Label2.TabIndex = 37
        Me.Label2.Text = "Created by Jane Doe && John Smith"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ctlTimerOpacity
        '
        '
        'LabelControl2
        '
        Me.LabelControl2.Appearance.Font = New System.Drawing.Font("Trebuchet MS", 36.0!, System.Drawing.FontStyle.Bold)
        Me.LabelControl2.Appearance.ForeColor = System.Drawing.Color.Gold
        Me.LabelControl2.Location = New System.Drawing.Point(576, 60)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(0, 61)
        Me.LabelControl2.TabIndex = 38
        '
        'ShellNotifyIcon1
        '
        Me.ShellNotifyIcon1.Host = Me
        '
        'frmSplash
        '
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.ClientSize = New System.Drawing.Size(724, 484)
        Me.ControlBox = False
        Me.Controls.Add(Me.LabelControl2)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LabelControl1)
        Me.Controls.Add(Me.viewDPLogo)
        Me.Controls.Add(Me.lblPlatform)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.cmdDemo)
        Me.Controls.Add(Me.btnSerialNumber)
        Me.Controls.Add(Me.btnBuy)
        Me.Controls.Add(Me.lblDaysLeft)
        Me.Controls.Add(Me._Label1_0)
        Me.Controls.Add(Me.lblLicenseTo)
        Me.Controls.Add(Me.lblCompany)
        Me.Controls.Add(Me.lblCopyright)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(4, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(730, 490)
        Me.Name = "frmSplash"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.ShellNotifyIcon1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
