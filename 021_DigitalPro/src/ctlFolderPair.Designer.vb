<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlFolderPair
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctlFolderPair))
        Me.grpFolderPair = New DevExpress.XtraEditors.GroupControl
        Me.btnCommand4 = New DevExpress.XtraEditors.SimpleButton
        Me.btnCommand3 = New DevExpress.XtraEditors.SimpleButton
        Me.btnCommand2 = New DevExpress.XtraEditors.SimpleButton
        Me.btnCommand1 = New DevExpress.XtraEditors.SimpleButton
        Me.btnFolder1Location = New DevExpress.XtraEditors.SimpleButton
        Me.txtFolder1Location = New System.Windows.Forms.TextBox
        Me.btnFolder2Location = New DevExpress.XtraEditors.SimpleButton
        Me.txtFolder2Location = New System.Windows.Forms.TextBox
        Me.lblFolder2Note = New System.Windows.Forms.Label
        Me.lblFolder1Note = New System.Windows.Forms.Label
        Me.lblFolder1Title = New System.Windows.Forms.Label
        Me.lblFolder2Title = New System.Windows.Forms.Label
        CType(Me.grpFolderPair, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpFolderPair.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpFolderPair
        '
        Me.grpFolderPair.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.grpFolderPair.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpFolderPair.Appearance.Options.UseBackColor = True
        Me.grpFolderPair.Appearance.Options.UseForeColor = True
        Me.grpFolderPair.Controls.Add(Me.btnCommand4)
        Me.grpFolderPair.Controls.Add(Me.btnCommand3)
        Me.grpFolderPair.Controls.Add(Me.btnCommand2)
        Me.grpFolderPair.Controls.Add(Me.btnCommand1)
        Me.grpFolderPair.Controls.Add(Me.btnFolder1Location)
        Me.grpFolderPair.Controls.Add(Me.txtFolder1Location)
        Me.grpFolderPair.Controls.Add(Me.btnFolder2Location)
        Me.grpFolderPair.Controls.Add(Me.txtFolder2Location)
        Me.grpFolderPair.Controls.Add(Me.lblFolder2Note)
        Me.grpFolderPair.Controls.Add(Me.lblFolder1Note)
        Me.grpFolderPair.Controls.Add(Me.lblFolder1Title)
        Me.grpFolderPair.Controls.Add(Me.lblFolder2Title)
        Me.grpFolderPair.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpFolderPair.Location = New System.Drawing.Point(0, 0)
        Me.grpFolderPair.Name = "grpFolderPair"
        Me.grpFolderPair.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.grpFolderPair.Size = New System.Drawing.Size(608, 91)
        Me.grpFolderPair.TabIndex = 3
        Me.grpFolderPair.Text = "Folder Pair Settings:"
        '
        'btnCommand4
        '
        Me.btnCommand4.Location = New System.Drawing.Point(509, 52)
        Me.btnCommand4.Name = "btnCommand4"
        Me.btnCommand4.Size = New System.Drawing.Size(85, 20)
        Me.btnCommand4.TabIndex = 21
        Me.btnCommand4.Text = "Duplicate New"
        '
        'btnCommand3
        '
        Me.btnCommand3.Location = New System.Drawing.Point(509, 24)
        Me.btnCommand3.Name = "btnCommand3"
        Me.btnCommand3.Size = New System.Drawing.Size(85, 22)
        Me.btnCommand3.TabIndex = 20
        Me.btnCommand3.Text = "Validate New"
        '
        'btnCommand2
        '
        Me.btnCommand2.Location = New System.Drawing.Point(429, 52)
        Me.btnCommand2.Name = "btnCommand2"
        Me.btnCommand2.Size = New System.Drawing.Size(65, 20)
        Me.btnCommand2.TabIndex = 19
        Me.btnCommand2.Text = "Duplicate"
        '
        'btnCommand1
        '
        Me.btnCommand1.Location = New System.Drawing.Point(429, 24)
        Me.btnCommand1.Name = "btnCommand1"
        Me.btnCommand1.Size = New System.Drawing.Size(65, 22)
        Me.btnCommand1.TabIndex = 18
        Me.btnCommand1.Text = "Validate"
        '
        'btnFolder1Location
        '
        Me.btnFolder1Location.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFolder1Location.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnFolder1Location.Appearance.Options.UseFont = True
        Me.btnFolder1Location.Appearance.Options.UseForeColor = True
        Me.btnFolder1Location.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnFolder1Location.Image = CType(resources.GetObject("btnFolder1Location.Image"), System.Drawing.Image)
        Me.btnFolder1Location.Location = New System.Drawing.Point(392, 27)
        Me.btnFolder1Location.Name = "btnFolder1Location"
        Me.btnFolder1Location.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnFolder1Location.Size = New System.Drawing.Size(25, 20)
        Me.btnFolder1Location.TabIndex = 9
        Me.btnFolder1Location.Tag = "0"
        '
        'txtFolder1Location
        '
        Me.txtFolder1Location.AcceptsReturn = True
        Me.txtFolder1Location.BackColor = System.Drawing.SystemColors.Window
        Me.txtFolder1Location.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFolder1Location.Enabled = False
        Me.txtFolder1Location.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFolder1Location.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFolder1Location.Location = New System.Drawing.Point(70, 27)
        Me.txtFolder1Location.MaxLength = 0
        Me.txtFolder1Location.Name = "txtFolder1Location"
        Me.txtFolder1Location.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFolder1Location.Size = New System.Drawing.Size(316, 20)
        Me.txtFolder1Location.TabIndex = 8
        Me.txtFolder1Location.Text = "(current folder)"
        '
        'btnFolder2Location
        '
        Me.btnFolder2Location.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFolder2Location.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnFolder2Location.Appearance.Options.UseFont = True
        Me.btnFolder2Location.Appearance.Options.UseForeColor = True
        Me.btnFolder2Location.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnFolder2Location.Image = CType(resources.GetObject("btnFolder2Location.Image"), System.Drawing.Image)
        Me.btnFolder2Location.Location = New System.Drawing.Point(392, 53)
        Me.btnFolder2Location.Name = "btnFolder2Location"
        Me.btnFolder2Location.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnFolder2Location.Size = New System.Drawing.Size(25, 20)
        Me.btnFolder2Location.TabIndex = 4
        Me.btnFolder2Location.Tag = "1"
        '
        'txtFolder2Location
        '
        Me.txtFolder2Location.AcceptsReturn = True
        Me.txtFolder2Location.BackColor = System.Drawing.SystemColors.Window
        Me.txtFolder2Location.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFolder2Location.Enabled = False
        Me.txtFolder2Location.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFolder2Location.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFolder2Location.Location = New System.Drawing.Point(70, 53)
        Me.txtFolder2Location.MaxLength = 0
        Me.txtFolder2Location.Name = "txtFolder2Location"
        Me.txtFolder2Location.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFolder2Location.Size = New System.Drawing.Size(316, 20)
        Me.txtFolder2Location.TabIndex = 3
        Me.txtFolder2Location.Text = "(current folder)"
        '
        'lblFolder2Note
        '
        Me.lblFolder2Note.BackColor = System.Drawing.Color.Transparent
        Me.lblFolder2Note.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFolder2Note.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFolder2Note.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFolder2Note.Location = New System.Drawing.Point(406, 90)
        Me.lblFolder2Note.Name = "lblFolder2Note"
        Me.lblFolder2Note.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFolder2Note.Size = New System.Drawing.Size(98, 20)
        Me.lblFolder2Note.TabIndex = 17
        Me.lblFolder2Note.Text = "Folder 2 Note"
        Me.lblFolder2Note.Visible = False
        '
        'lblFolder1Note
        '
        Me.lblFolder1Note.BackColor = System.Drawing.Color.Transparent
        Me.lblFolder1Note.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFolder1Note.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFolder1Note.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFolder1Note.Location = New System.Drawing.Point(436, 49)
        Me.lblFolder1Note.Name = "lblFolder1Note"
        Me.lblFolder1Note.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFolder1Note.Size = New System.Drawing.Size(76, 20)
        Me.lblFolder1Note.TabIndex = 16
        Me.lblFolder1Note.Text = "Folder 1 Note"
        Me.lblFolder1Note.Visible = False
        '
        'lblFolder1Title
        '
        Me.lblFolder1Title.BackColor = System.Drawing.Color.Transparent
        Me.lblFolder1Title.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFolder1Title.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFolder1Title.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFolder1Title.Location = New System.Drawing.Point(5, 30)
        Me.lblFolder1Title.Name = "lblFolder1Title"
        Me.lblFolder1Title.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFolder1Title.Size = New System.Drawing.Size(59, 21)
        Me.lblFolder1Title.TabIndex = 6
        Me.lblFolder1Title.Text = "Folder 1"
        '
        'lblFolder2Title
        '
        Me.lblFolder2Title.BackColor = System.Drawing.Color.Transparent
        Me.lblFolder2Title.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFolder2Title.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFolder2Title.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFolder2Title.Location = New System.Drawing.Point(5, 52)
        Me.lblFolder2Title.Name = "lblFolder2Title"
        Me.lblFolder2Title.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFolder2Title.Size = New System.Drawing.Size(59, 20)
        Me.lblFolder2Title.TabIndex = 5
        Me.lblFolder2Title.Text = "Folder 2"
        '
        'ctlFolderPair
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grpFolderPair)
        Me.Name = "ctlFolderPair"
        Me.Size = New System.Drawing.Size(608, 91)
        CType(Me.grpFolderPair, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpFolderPair.ResumeLayout(False)
        Me.grpFolderPair.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents grpFolderPair As DevExpress.XtraEditors.GroupControl
    Public WithEvents btnFolder1Location As DevExpress.XtraEditors.SimpleButton
    Public WithEvents txtFolder1Location As System.Windows.Forms.TextBox
    Public WithEvents btnFolder2Location As DevExpress.XtraEditors.SimpleButton
    Public WithEvents txtFolder2Location As System.Windows.Forms.TextBox
    Public WithEvents lblFolder2Note As System.Windows.Forms.Label
    Public WithEvents lblFolder1Note As System.Windows.Forms.Label
    Public WithEvents lblFolder1Title As System.Windows.Forms.Label
    Public WithEvents lblFolder2Title As System.Windows.Forms.Label
    Friend WithEvents btnCommand2 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnCommand1 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnCommand3 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnCommand4 As DevExpress.XtraEditors.SimpleButton

End Class
