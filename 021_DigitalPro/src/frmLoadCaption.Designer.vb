Partial Friend Class frmLoadCaption
    Inherits DevExpress.XtraEditors.XtraForm

    Public WithEvents btnCopyData As DevExpress.XtraEditors.SimpleButton
    Public WithEvents btnApply As DevExpress.XtraEditors.SimpleButton
    Public WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
    Public WithEvents btnOkay As DevExpress.XtraEditors.SimpleButton
    Public WithEvents lblStatus As System.Windows.Forms.Label
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents Frame2 As DevExpress.XtraEditors.GroupControl
    Public WithEvents Frame1 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents btnSaveIPTC As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnLoadIPTC As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnLoadIPTCfromCard As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnSaveIPTCtoCard As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents ctlIPTCEdit As DigitalPro.ctlIPTCEditor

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmLoadCaption))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Frame2 = New DevExpress.XtraEditors.GroupControl
        Me.lblStatus = New System.Windows.Forms.Label
        Me.btnCopyData = New DevExpress.XtraEditors.SimpleButton()
        Me.btnApply = New DevExpress.XtraEditors.SimpleButton()
        Me.Frame1 = New DevExpress.XtraEditors.GroupControl
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.btnOkay = New DevExpress.XtraEditors.SimpleButton()
        Me.btnSaveIPTC = New DevExpress.XtraEditors.SimpleButton()
        Me.btnLoadIPTC = New DevExpress.XtraEditors.SimpleButton()
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnLoadIPTCfromCard = New DevExpress.XtraEditors.SimpleButton()
        Me.btnSaveIPTCtoCard = New DevExpress.XtraEditors.SimpleButton()
        Me.Label2 = New System.Windows.Forms.Label
        Me.ctlIPTCEdit = New DigitalPro.ctlIPTCEditor()
        CType(Me.Frame2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame2.SuspendLayout()
        CType(Me.Frame1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame2
        '
        Me.Frame2.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Appearance.Options.UseBackColor = True
        Me.Frame2.Appearance.Options.UseForeColor = True
        Me.Frame2.Controls.Add(Me.lblStatus)
        Me.Frame2.Location = New System.Drawing.Point(10, 532)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(720, 76)
        Me.Frame2.TabIndex = 6
        Me.Frame2.Text = "Status:"
        '
        'lblStatus
        '
        Me.lblStatus.BackColor = System.Drawing.Color.Transparent
        Me.lblStatus.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStatus.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStatus.Location = New System.Drawing.Point(16, 25)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStatus.Size = New System.Drawing.Size(688, 39)
        Me.lblStatus.TabIndex = 7
        '
        'btnCopyData
        '
        Me.btnCopyData.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCopyData.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCopyData.Appearance.Options.UseFont = True
        Me.btnCopyData.Appearance.Options.UseForeColor = True
        Me.btnCopyData.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCopyData.Location = New System.Drawing.Point(758, 217)
        Me.btnCopyData.Name = "btnCopyData"
        Me.btnCopyData.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCopyData.Size = New System.Drawing.Size(123, 37)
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
        Me.btnApply.Enabled = False
        Me.btnApply.Location = New System.Drawing.Point(758, 80)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnApply.Size = New System.Drawing.Size(123, 41)
        Me.btnApply.TabIndex = 4
        Me.btnApply.Text = "Apply"
        Me.btnApply.Visible = False
        '
        'Frame1
        '
        Me.Frame1.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Appearance.Options.UseBackColor = True
        Me.Frame1.Appearance.Options.UseForeColor = True
        Me.Frame1.Controls.Add(Me.ctlIPTCEdit)
        Me.Frame1.Location = New System.Drawing.Point(12, 12)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(718, 520)
        Me.Frame1.TabIndex = 2
        Me.Frame1.Text = "IPTC Properties to assign to all loaded images"
        '
        'btnCancel
        '
        Me.btnCancel.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCancel.Appearance.Options.UseFont = True
        Me.btnCancel.Appearance.Options.UseForeColor = True
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCancel.Location = New System.Drawing.Point(758, 137)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCancel.Size = New System.Drawing.Size(123, 37)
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
        Me.btnOkay.Location = New System.Drawing.Point(758, 31)
        Me.btnOkay.Name = "btnOkay"
        Me.btnOkay.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnOkay.Size = New System.Drawing.Size(123, 38)
        Me.btnOkay.TabIndex = 0
        Me.btnOkay.Text = "OK"
        '
        'btnSaveIPTC
        '
        Me.btnSaveIPTC.Location = New System.Drawing.Point(758, 329)
        Me.btnSaveIPTC.Name = "btnSaveIPTC"
        Me.btnSaveIPTC.Size = New System.Drawing.Size(123, 23)
        Me.btnSaveIPTC.TabIndex = 7
        Me.btnSaveIPTC.Text = "Save to file..."
        '
        'btnLoadIPTC
        '
        Me.btnLoadIPTC.Location = New System.Drawing.Point(758, 297)
        Me.btnLoadIPTC.Name = "btnLoadIPTC"
        Me.btnLoadIPTC.Size = New System.Drawing.Size(123, 25)
        Me.btnLoadIPTC.TabIndex = 8
        Me.btnLoadIPTC.Text = "Load from file..."
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(768, 272)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(113, 16)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Templates:"
        Me.Label1.Visible = False
        '
        'btnLoadIPTCfromCard
        '
        Me.btnLoadIPTCfromCard.Location = New System.Drawing.Point(758, 502)
        Me.btnLoadIPTCfromCard.Name = "btnLoadIPTCfromCard"
        Me.btnLoadIPTCfromCard.Size = New System.Drawing.Size(124, 25)
        Me.btnLoadIPTCfromCard.TabIndex = 10
        Me.btnLoadIPTCfromCard.Text = "Load from Card..."
        Me.btnLoadIPTCfromCard.Visible = False
        '
        'btnSaveIPTCtoCard
        '
        Me.btnSaveIPTCtoCard.Appearance.Options.UseTextOptions = True
        Me.btnSaveIPTCtoCard.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.btnSaveIPTCtoCard.Location = New System.Drawing.Point(758, 433)
        Me.btnSaveIPTCtoCard.Name = "btnSaveIPTCtoCard"
        Me.btnSaveIPTCtoCard.Size = New System.Drawing.Size(124, 49)
        Me.btnSaveIPTCtoCard.TabIndex = 11
        Me.btnSaveIPTCtoCard.Text = "Save this Data to AM Card..."
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(768, 393)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(113, 32)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Lexar Active Memory:"
        Me.Label2.Visible = False
        '
        'ctlIPTCEdit
        '
        Me.ctlIPTCEdit.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ctlIPTCEdit.Location = New System.Drawing.Point(16, 40)
        Me.ctlIPTCEdit.Name = "ctlIPTCEdit"
        Me.ctlIPTCEdit.Size = New System.Drawing.Size(680, 460)
        Me.ctlIPTCEdit.TabIndex = 0
        '
        'frmLoadCaption
        '
        Me.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Appearance.Options.UseFont = True
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(894, 609)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnSaveIPTCtoCard)
        Me.Controls.Add(Me.btnLoadIPTCfromCard)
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
        Me.Name = "frmLoadCaption"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "DigitalPro: Captioning images while Loading"
        CType(Me.Frame2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame2.ResumeLayout(False)
        CType(Me.Frame1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
