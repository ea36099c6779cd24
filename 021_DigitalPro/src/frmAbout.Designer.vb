Partial Class frmAbout
    Inherits DevExpress.XtraEditors.XtraForm

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents lblLicensee As System.Windows.Forms.Label
    Friend WithEvents lblSerialNumber As System.Windows.Forms.Label
    Friend WithEvents lblCopyright As System.Windows.Forms.Label
    Friend WithEvents btnOkay As DevExpress.XtraEditors.SimpleButton
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblTitle = New System.Windows.Forms.Label
        Me.lblVersion = New System.Windows.Forms.Label
        Me.lblLicensee = New System.Windows.Forms.Label
        Me.lblSerialNumber = New System.Windows.Forms.Label
        Me.lblCopyright = New System.Windows.Forms.Label
        Me.btnOkay = New DevExpress.XtraEditors.SimpleButton
        Me.SuspendLayout()
        '
        'lblTitle
        '
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(20, 15)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(380, 22)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "DigitalPro"
        '
        'lblVersion
        '
        Me.lblVersion.Location = New System.Drawing.Point(20, 45)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(380, 18)
        Me.lblVersion.TabIndex = 1
        '
        'lblLicensee
        '
        Me.lblLicensee.Location = New System.Drawing.Point(20, 70)
        Me.lblLicensee.Name = "lblLicensee"
        Me.lblLicensee.Size = New System.Drawing.Size(380, 18)
        Me.lblLicensee.TabIndex = 2
        '
        'lblSerialNumber
        '
        Me.lblSerialNumber.Location = New System.Drawing.Point(20, 95)
        Me.lblSerialNumber.Name = "lblSerialNumber"
        Me.lblSerialNumber.Size = New System.Drawing.Size(380, 18)
        Me.lblSerialNumber.TabIndex = 3
        '
        'lblCopyright
        '
        Me.lblCopyright.Location = New System.Drawing.Point(20, 125)
        Me.lblCopyright.Name = "lblCopyright"
        Me.lblCopyright.Size = New System.Drawing.Size(380, 18)
        Me.lblCopyright.TabIndex = 4
        Me.lblCopyright.Text = "Northwind Imaging. 2000-2016. Copyright.  All right reserved."
        '
        'btnOkay
        '
        Me.btnOkay.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOkay.Location = New System.Drawing.Point(420, 15)
        Me.btnOkay.Name = "btnOkay"
        Me.btnOkay.Size = New System.Drawing.Size(73, 30)
        Me.btnOkay.TabIndex = 5
        Me.btnOkay.Text = "Okay"
        '
        'frmAbout
        '
        Me.AcceptButton = Me.btnOkay
        Me.CancelButton = Me.btnOkay
        Me.ClientSize = New System.Drawing.Size(513, 160)
        Me.Controls.Add(Me.btnOkay)
        Me.Controls.Add(Me.lblCopyright)
        Me.Controls.Add(Me.lblSerialNumber)
        Me.Controls.Add(Me.lblLicensee)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.lblTitle)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAbout"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "About DigitalPro"
        Me.ResumeLayout(False)

    End Sub
#End Region

End Class
