Option Strict Off
Option Explicit On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTravel
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		If m_vb6FormDefInstance Is Nothing Then
			If m_InitializingDefInstance Then
				m_vb6FormDefInstance = Me
			Else
				Try
					'For the start-up form, the first instance created is the default instance.
					If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
						m_vb6FormDefInstance = Me
					End If
				Catch
				End Try
			End If
		End If
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		AddHandler ctlSync.Notify, AddressOf ctlSync_Notify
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
	Public WithEvents btnHelp As DevExpress.XtraEditors.SimpleButton
	Public WithEvents btnSync As DevExpress.XtraEditors.SimpleButton
	Public WithEvents btnClone As DevExpress.XtraEditors.SimpleButton
	Public WithEvents chkAutoFile As DevExpress.XtraEditors.CheckEdit
	Public WithEvents chkCopyReturn As DevExpress.XtraEditors.CheckEdit
	Public WithEvents Frame3 As DevExpress.XtraEditors.GroupControl
	Public WithEvents _btnFolderLocation_0 As DevExpress.XtraEditors.SimpleButton
	Public WithEvents txtServerFolder As System.Windows.Forms.TextBox
	Public WithEvents _btnFolderLocation_1 As DevExpress.XtraEditors.SimpleButton
	Public WithEvents txtNotebookFolder As System.Windows.Forms.TextBox
    Public WithEvents lblFCNotebook As System.Windows.Forms.Label
    Public WithEvents lblFCServer As System.Windows.Forms.Label
    Public WithEvents lblFileCabinet As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Frame2 As DevExpress.XtraEditors.GroupControl
	Public WithEvents lblHelp As System.Windows.Forms.Label
	Public WithEvents Frame1 As DevExpress.XtraEditors.GroupControl
	Public WithEvents btnClose As DevExpress.XtraEditors.SimpleButton
    Public WithEvents ctlSync As AxDPSYNCLib.AxDPSync
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTravel))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnHelp = New DevExpress.XtraEditors.SimpleButton
        Me.btnSync = New DevExpress.XtraEditors.SimpleButton
        Me.btnClone = New DevExpress.XtraEditors.SimpleButton
        Me.Frame3 = New DevExpress.XtraEditors.GroupControl
        Me.chkAutoFile = New DevExpress.XtraEditors.CheckEdit
        Me.chkCopyReturn = New DevExpress.XtraEditors.CheckEdit
        Me.Frame2 = New DevExpress.XtraEditors.GroupControl
        Me._btnFolderLocation_0 = New DevExpress.XtraEditors.SimpleButton
        Me.txtServerFolder = New System.Windows.Forms.TextBox
        Me._btnFolderLocation_1 = New DevExpress.XtraEditors.SimpleButton
        Me.txtNotebookFolder = New System.Windows.Forms.TextBox
        Me.lblFCNotebook = New System.Windows.Forms.Label
        Me.lblFCServer = New System.Windows.Forms.Label
        Me.lblFileCabinet = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Frame1 = New DevExpress.XtraEditors.GroupControl
        Me.lblHelp = New System.Windows.Forms.Label
        Me.btnClose = New DevExpress.XtraEditors.SimpleButton
        Me.ctlSync = New AxDPSYNCLib.AxDPSync
        CType(Me.Frame3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3.SuspendLayout()
        CType(Me.chkAutoFile.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkCopyReturn.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Frame2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame2.SuspendLayout()
        CType(Me.Frame1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame1.SuspendLayout()
        CType(Me.ctlSync, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnHelp
        '
        Me.btnHelp.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHelp.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnHelp.Appearance.Options.UseFont = True
        Me.btnHelp.Appearance.Options.UseForeColor = True
        Me.btnHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnHelp.Location = New System.Drawing.Point(632, 196)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnHelp.Size = New System.Drawing.Size(100, 30)
        Me.btnHelp.TabIndex = 15
        Me.btnHelp.Text = "Help"
        '
        'btnSync
        '
        Me.btnSync.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSync.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnSync.Appearance.Options.UseFont = True
        Me.btnSync.Appearance.Options.UseForeColor = True
        Me.btnSync.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnSync.Location = New System.Drawing.Point(623, 76)
        Me.btnSync.Name = "btnSync"
        Me.btnSync.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnSync.Size = New System.Drawing.Size(111, 42)
        Me.btnSync.TabIndex = 14
        Me.btnSync.Text = "Return"
        '
        'btnClone
        '
        Me.btnClone.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClone.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnClone.Appearance.Options.UseFont = True
        Me.btnClone.Appearance.Options.UseForeColor = True
        Me.btnClone.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnClone.Location = New System.Drawing.Point(623, 25)
        Me.btnClone.Name = "btnClone"
        Me.btnClone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnClone.Size = New System.Drawing.Size(111, 42)
        Me.btnClone.TabIndex = 13
        Me.btnClone.Text = "Travel"
        '
        'Frame3
        '
        Me.Frame3.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Appearance.Options.UseBackColor = True
        Me.Frame3.Appearance.Options.UseForeColor = True
        Me.Frame3.Controls.Add(Me.chkAutoFile)
        Me.Frame3.Controls.Add(Me.chkCopyReturn)
        Me.Frame3.Location = New System.Drawing.Point(8, 315)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(601, 94)
        Me.Frame3.TabIndex = 10
        Me.Frame3.Text = "Advanced Settings"
        '
        'chkAutoFile
        '
        Me.chkAutoFile.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAutoFile.Location = New System.Drawing.Point(30, 59)
        Me.chkAutoFile.Name = "chkAutoFile"
        Me.chkAutoFile.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.chkAutoFile.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAutoFile.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAutoFile.Properties.Appearance.Options.UseBackColor = True
        Me.chkAutoFile.Properties.Appearance.Options.UseFont = True
        Me.chkAutoFile.Properties.Appearance.Options.UseForeColor = True
        Me.chkAutoFile.Properties.Caption = "Use auto-filing prefix && auto-numbering when filing images on Return"
        Me.chkAutoFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAutoFile.Size = New System.Drawing.Size(549, 19)
        Me.chkAutoFile.TabIndex = 12
        '
        'chkCopyReturn
        '
        Me.chkCopyReturn.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCopyReturn.Location = New System.Drawing.Point(30, 30)
        Me.chkCopyReturn.Name = "chkCopyReturn"
        Me.chkCopyReturn.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.chkCopyReturn.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCopyReturn.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCopyReturn.Properties.Appearance.Options.UseBackColor = True
        Me.chkCopyReturn.Properties.Appearance.Options.UseFont = True
        Me.chkCopyReturn.Properties.Appearance.Options.UseForeColor = True
        Me.chkCopyReturn.Properties.Caption = "Copy instead of move images to the server on Return"
        Me.chkCopyReturn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCopyReturn.Size = New System.Drawing.Size(549, 19)
        Me.chkCopyReturn.TabIndex = 11
        '
        'Frame2
        '
        Me.Frame2.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Appearance.Options.UseBackColor = True
        Me.Frame2.Appearance.Options.UseForeColor = True
        Me.Frame2.Controls.Add(Me._btnFolderLocation_0)
        Me.Frame2.Controls.Add(Me.txtServerFolder)
        Me.Frame2.Controls.Add(Me._btnFolderLocation_1)
        Me.Frame2.Controls.Add(Me.txtNotebookFolder)
        Me.Frame2.Controls.Add(Me.lblFCNotebook)
        Me.Frame2.Controls.Add(Me.lblFCServer)
        Me.Frame2.Controls.Add(Me.lblFileCabinet)
        Me.Frame2.Controls.Add(Me.Label1)
        Me.Frame2.Location = New System.Drawing.Point(8, 8)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(601, 161)
        Me.Frame2.TabIndex = 2
        Me.Frame2.Text = "Image Folder Locations:"
        '
        '_btnFolderLocation_0
        '
        Me._btnFolderLocation_0.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._btnFolderLocation_0.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me._btnFolderLocation_0.Appearance.Options.UseFont = True
        Me._btnFolderLocation_0.Appearance.Options.UseForeColor = True
        Me._btnFolderLocation_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._btnFolderLocation_0.Image = CType(resources.GetObject("_btnFolderLocation_0.Image"), System.Drawing.Image)
        Me._btnFolderLocation_0.Location = New System.Drawing.Point(399, 49)
        Me._btnFolderLocation_0.Name = "_btnFolderLocation_0"
        Me._btnFolderLocation_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._btnFolderLocation_0.Size = New System.Drawing.Size(32, 32)
        Me._btnFolderLocation_0.TabIndex = 9
        Me._btnFolderLocation_0.Tag = "0"
        '
        'txtServerFolder
        '
        Me.txtServerFolder.AcceptsReturn = True
        Me.txtServerFolder.BackColor = System.Drawing.SystemColors.Window
        Me.txtServerFolder.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtServerFolder.Enabled = False
        Me.txtServerFolder.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtServerFolder.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtServerFolder.Location = New System.Drawing.Point(19, 49)
        Me.txtServerFolder.MaxLength = 0
        Me.txtServerFolder.Name = "txtServerFolder"
        Me.txtServerFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtServerFolder.Size = New System.Drawing.Size(361, 20)
        Me.txtServerFolder.TabIndex = 8
        Me.txtServerFolder.Text = "(current folder)"
        '
        '_btnFolderLocation_1
        '
        Me._btnFolderLocation_1.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._btnFolderLocation_1.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me._btnFolderLocation_1.Appearance.Options.UseFont = True
        Me._btnFolderLocation_1.Appearance.Options.UseForeColor = True
        Me._btnFolderLocation_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._btnFolderLocation_1.Image = CType(resources.GetObject("_btnFolderLocation_1.Image"), System.Drawing.Image)
        Me._btnFolderLocation_1.Location = New System.Drawing.Point(399, 119)
        Me._btnFolderLocation_1.Name = "_btnFolderLocation_1"
        Me._btnFolderLocation_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._btnFolderLocation_1.Size = New System.Drawing.Size(32, 32)
        Me._btnFolderLocation_1.TabIndex = 4
        Me._btnFolderLocation_1.Tag = "1"
        '
        'txtNotebookFolder
        '
        Me.txtNotebookFolder.AcceptsReturn = True
        Me.txtNotebookFolder.BackColor = System.Drawing.SystemColors.Window
        Me.txtNotebookFolder.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtNotebookFolder.Enabled = False
        Me.txtNotebookFolder.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNotebookFolder.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtNotebookFolder.Location = New System.Drawing.Point(19, 119)
        Me.txtNotebookFolder.MaxLength = 0
        Me.txtNotebookFolder.Name = "txtNotebookFolder"
        Me.txtNotebookFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtNotebookFolder.Size = New System.Drawing.Size(361, 20)
        Me.txtNotebookFolder.TabIndex = 3
        Me.txtNotebookFolder.Text = "(current folder)"
        '
        'lblFCNotebook
        '
        Me.lblFCNotebook.BackColor = System.Drawing.Color.Transparent
        Me.lblFCNotebook.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFCNotebook.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFCNotebook.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFCNotebook.Location = New System.Drawing.Point(449, 119)
        Me.lblFCNotebook.Name = "lblFCNotebook"
        Me.lblFCNotebook.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFCNotebook.Size = New System.Drawing.Size(141, 22)
        Me.lblFCNotebook.TabIndex = 17
        Me.lblFCNotebook.Text = "<-Current File Cabinet"
        Me.lblFCNotebook.Visible = False
        '
        'lblFCServer
        '
        Me.lblFCServer.BackColor = System.Drawing.Color.Transparent
        Me.lblFCServer.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFCServer.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFCServer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFCServer.Location = New System.Drawing.Point(449, 49)
        Me.lblFCServer.Name = "lblFCServer"
        Me.lblFCServer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFCServer.Size = New System.Drawing.Size(141, 32)
        Me.lblFCServer.TabIndex = 16
        Me.lblFCServer.Text = "<-Current File Cabinet"
        Me.lblFCServer.Visible = False
        '
        'lblFileCabinet
        '
        Me.lblFileCabinet.BackColor = System.Drawing.Color.Transparent
        Me.lblFileCabinet.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFileCabinet.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFileCabinet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFileCabinet.Location = New System.Drawing.Point(19, 30)
        Me.lblFileCabinet.Name = "lblFileCabinet"
        Me.lblFileCabinet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFileCabinet.Size = New System.Drawing.Size(371, 21)
        Me.lblFileCabinet.TabIndex = 6
        Me.lblFileCabinet.Text = "Server (or desktop) image folders, normally your File Cabinet:"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(19, 100)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(361, 20)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Laptop computer image folders:"
        '
        'Frame1
        '
        Me.Frame1.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Appearance.Options.UseBackColor = True
        Me.Frame1.Appearance.Options.UseForeColor = True
        Me.Frame1.Controls.Add(Me.lblHelp)
        Me.Frame1.Location = New System.Drawing.Point(8, 179)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(601, 131)
        Me.Frame1.TabIndex = 1
        Me.Frame1.Text = "Instructions / Progress:"
        '
        'lblHelp
        '
        Me.lblHelp.BackColor = System.Drawing.Color.Transparent
        Me.lblHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblHelp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblHelp.Location = New System.Drawing.Point(39, 20)
        Me.lblHelp.Name = "lblHelp"
        Me.lblHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblHelp.Size = New System.Drawing.Size(540, 100)
        Me.lblHelp.TabIndex = 7
        '
        'btnClose
        '
        Me.btnClose.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClose.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnClose.Appearance.Options.UseFont = True
        Me.btnClose.Appearance.Options.UseForeColor = True
        Me.btnClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(632, 154)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnClose.Size = New System.Drawing.Size(100, 30)
        Me.btnClose.TabIndex = 0
        Me.btnClose.Text = "Close"
        '
        'ctlSync
        '
        Me.ctlSync.Enabled = True
        Me.ctlSync.Location = New System.Drawing.Point(633, 241)
        Me.ctlSync.Name = "ctlSync"
        Me.ctlSync.OcxState = CType(resources.GetObject("ctlSync.OcxState"), System.Windows.Forms.AxHost.State)
        Me.ctlSync.Size = New System.Drawing.Size(92, 92)
        Me.ctlSync.TabIndex = 16
        Me.ctlSync.Visible = False
        '
        'frmTravel
        '
        Me.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Appearance.Options.UseFont = True
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.AutoScroll = True
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(906, 486)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnSync)
        Me.Controls.Add(Me.btnClone)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.ctlSync)
        Me.Location = New System.Drawing.Point(4, 24)
        Me.Name = "frmTravel"
        Me.Text = "DigitalPro: Travel Tools"
        CType(Me.Frame3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3.ResumeLayout(False)
        CType(Me.chkAutoFile.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkCopyReturn.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Frame2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        CType(Me.Frame1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame1.ResumeLayout(False)
        CType(Me.ctlSync, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
