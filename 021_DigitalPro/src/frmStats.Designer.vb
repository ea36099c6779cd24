Partial Class frmStats
    Inherits DevExpress.XtraEditors.XtraForm
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents btnUpdate As DevExpress.XtraEditors.SimpleButton
    Public WithEvents btnReset As DevExpress.XtraEditors.SimpleButton
    Public WithEvents lblSince As System.Windows.Forms.Label
    Public WithEvents Line2 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Line1 As System.Windows.Forms.Label
    Public WithEvents lblNActive As System.Windows.Forms.Label
    Public WithEvents _lblStats_11 As System.Windows.Forms.Label
    Public WithEvents lblNShoots As System.Windows.Forms.Label
    Public WithEvents _lblStats_10 As System.Windows.Forms.Label
    Public WithEvents lblFCSize As System.Windows.Forms.Label
    Public WithEvents _lblStats_9 As System.Windows.Forms.Label
    Public WithEvents _lblStats_8 As System.Windows.Forms.Label
    Public WithEvents _lblStats_7 As System.Windows.Forms.Label
    Public WithEvents lblNFCImages As System.Windows.Forms.Label
    Public WithEvents lblNFCFolders As System.Windows.Forms.Label
    Public WithEvents lblNUnfiled As System.Windows.Forms.Label
    Public WithEvents lblNSubmitted As System.Windows.Forms.Label
    Public WithEvents lblNSubmissions As System.Windows.Forms.Label
    Public WithEvents lblPKeeper As System.Windows.Forms.Label
    Public WithEvents lblNFiled As System.Windows.Forms.Label
    Public WithEvents lblNDeleted As System.Windows.Forms.Label
    Public WithEvents lblNLoaded As System.Windows.Forms.Label
    Public WithEvents _lblStats_6 As System.Windows.Forms.Label
    Public WithEvents _lblStats_5 As System.Windows.Forms.Label
    Public WithEvents _lblStats_4 As System.Windows.Forms.Label
    Public WithEvents _lblStats_3 As System.Windows.Forms.Label
    Public WithEvents _lblStats_2 As System.Windows.Forms.Label
    Public WithEvents _lblStats_1 As System.Windows.Forms.Label
    Public WithEvents _lblStats_0 As System.Windows.Forms.Label
    Public WithEvents lblStats As Microsoft.VisualBasic.Compatibility.VB6.LabelArray

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStats))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnUpdate = New DevExpress.XtraEditors.SimpleButton
        Me.btnReset = New DevExpress.XtraEditors.SimpleButton
        Me.lblSince = New System.Windows.Forms.Label
        Me.Line2 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Line1 = New System.Windows.Forms.Label
        Me.lblNActive = New System.Windows.Forms.Label
        Me._lblStats_11 = New System.Windows.Forms.Label
        Me.lblNShoots = New System.Windows.Forms.Label
        Me._lblStats_10 = New System.Windows.Forms.Label
        Me.lblFCSize = New System.Windows.Forms.Label
        Me._lblStats_9 = New System.Windows.Forms.Label
        Me._lblStats_8 = New System.Windows.Forms.Label
        Me._lblStats_7 = New System.Windows.Forms.Label
        Me.lblNFCImages = New System.Windows.Forms.Label
        Me.lblNFCFolders = New System.Windows.Forms.Label
        Me.lblNUnfiled = New System.Windows.Forms.Label
        Me.lblNSubmitted = New System.Windows.Forms.Label
        Me.lblNSubmissions = New System.Windows.Forms.Label
        Me.lblPKeeper = New System.Windows.Forms.Label
        Me.lblNFiled = New System.Windows.Forms.Label
        Me.lblNDeleted = New System.Windows.Forms.Label
        Me.lblNLoaded = New System.Windows.Forms.Label
        Me._lblStats_6 = New System.Windows.Forms.Label
        Me._lblStats_5 = New System.Windows.Forms.Label
        Me._lblStats_4 = New System.Windows.Forms.Label
        Me._lblStats_3 = New System.Windows.Forms.Label
        Me._lblStats_2 = New System.Windows.Forms.Label
        Me._lblStats_1 = New System.Windows.Forms.Label
        Me._lblStats_0 = New System.Windows.Forms.Label
        Me.lblStats = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        CType(Me.lblStats, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnUpdate
        '
        Me.btnUpdate.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUpdate.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnUpdate.Appearance.Options.UseFont = True
        Me.btnUpdate.Appearance.Options.UseForeColor = True
        Me.btnUpdate.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnUpdate.Location = New System.Drawing.Point(348, 148)
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnUpdate.Size = New System.Drawing.Size(83, 20)
        Me.btnUpdate.TabIndex = 26
        Me.btnUpdate.Text = "Update"
        Me.ToolTip1.SetToolTip(Me.btnUpdate, "Re-scans your shoots and Submissions to recalculate your image and project counts" & ".")
        '
        'btnReset
        '
        Me.btnReset.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReset.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnReset.Appearance.Options.UseFont = True
        Me.btnReset.Appearance.Options.UseForeColor = True
        Me.btnReset.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnReset.Location = New System.Drawing.Point(348, 68)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnReset.Size = New System.Drawing.Size(83, 22)
        Me.btnReset.TabIndex = 20
        Me.btnReset.Text = "Reset"
        Me.ToolTip1.SetToolTip(Me.btnReset, "Resets your shooting data and restarts the counters")
        '
        'lblSince
        '
        Me.lblSince.BackColor = System.Drawing.Color.Transparent
        Me.lblSince.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSince.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSince.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSince.Location = New System.Drawing.Point(41, 9)
        Me.lblSince.Name = "lblSince"
        Me.lblSince.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSince.Size = New System.Drawing.Size(319, 22)
        Me.lblSince.TabIndex = 27
        Me.lblSince.Text = "Shooting Data"
        '
        'Line2
        '
        Me.Line2.BackColor = System.Drawing.Color.Transparent
        Me.Line2.Location = New System.Drawing.Point(10, 20)
        Me.Line2.Name = "Line2"
        Me.Line2.Size = New System.Drawing.Size(420, 1)
        Me.Line2.TabIndex = 28
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(41, 98)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(104, 21)
        Me.Label2.TabIndex = 25
        Me.Label2.Text = "Current Status"
        '
        'Line1
        '
        Me.Line1.BackColor = System.Drawing.Color.Transparent
        Me.Line1.Location = New System.Drawing.Point(10, 107)
        Me.Line1.Name = "Line1"
        Me.Line1.Size = New System.Drawing.Size(420, 3)
        Me.Line1.TabIndex = 29
        '
        'lblNActive
        '
        Me.lblNActive.BackColor = System.Drawing.Color.Transparent
        Me.lblNActive.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNActive.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNActive.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNActive.Location = New System.Drawing.Point(266, 148)
        Me.lblNActive.Name = "lblNActive"
        Me.lblNActive.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNActive.Size = New System.Drawing.Size(62, 20)
        Me.lblNActive.TabIndex = 24
        Me.lblNActive.Text = "# Active"
        '
        '_lblStats_11
        '
        Me._lblStats_11.BackColor = System.Drawing.Color.Transparent
        Me._lblStats_11.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblStats_11.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblStats_11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStats.SetIndex(Me._lblStats_11, CType(11, Short))
        Me._lblStats_11.Location = New System.Drawing.Point(174, 148)
        Me._lblStats_11.Name = "_lblStats_11"
        Me._lblStats_11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblStats_11.Size = New System.Drawing.Size(83, 20)
        Me._lblStats_11.TabIndex = 23
        Me._lblStats_11.Text = "Images:"
        Me._lblStats_11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblNShoots
        '
        Me.lblNShoots.BackColor = System.Drawing.Color.Transparent
        Me.lblNShoots.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNShoots.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNShoots.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNShoots.Location = New System.Drawing.Point(92, 128)
        Me.lblNShoots.Name = "lblNShoots"
        Me.lblNShoots.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNShoots.Size = New System.Drawing.Size(68, 21)
        Me.lblNShoots.TabIndex = 22
        Me.lblNShoots.Text = "# Loaded"
        '
        '_lblStats_10
        '
        Me._lblStats_10.BackColor = System.Drawing.Color.Transparent
        Me._lblStats_10.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblStats_10.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblStats_10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStats.SetIndex(Me._lblStats_10, CType(10, Short))
        Me._lblStats_10.Location = New System.Drawing.Point(0, 128)
        Me._lblStats_10.Name = "_lblStats_10"
        Me._lblStats_10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblStats_10.Size = New System.Drawing.Size(83, 21)
        Me._lblStats_10.TabIndex = 21
        Me._lblStats_10.Text = "Shoots:"
        Me._lblStats_10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblFCSize
        '
        Me.lblFCSize.BackColor = System.Drawing.SystemColors.Control
        Me.lblFCSize.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFCSize.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFCSize.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFCSize.Location = New System.Drawing.Point(113, 392)
        Me.lblFCSize.Name = "lblFCSize"
        Me.lblFCSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFCSize.Size = New System.Drawing.Size(134, 22)
        Me.lblFCSize.TabIndex = 19
        Me.lblFCSize.Text = "# Loaded"
        '
        '_lblStats_9
        '
        Me._lblStats_9.BackColor = System.Drawing.SystemColors.Control
        Me._lblStats_9.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblStats_9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblStats_9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStats.SetIndex(Me._lblStats_9, CType(9, Short))
        Me._lblStats_9.Location = New System.Drawing.Point(10, 392)
        Me._lblStats_9.Name = "_lblStats_9"
        Me._lblStats_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblStats_9.Size = New System.Drawing.Size(82, 22)
        Me._lblStats_9.TabIndex = 18
        Me._lblStats_9.Text = "FC Size:"
        '
        '_lblStats_8
        '
        Me._lblStats_8.BackColor = System.Drawing.SystemColors.Control
        Me._lblStats_8.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblStats_8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblStats_8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStats.SetIndex(Me._lblStats_8, CType(8, Short))
        Me._lblStats_8.Location = New System.Drawing.Point(10, 363)
        Me._lblStats_8.Name = "_lblStats_8"
        Me._lblStats_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblStats_8.Size = New System.Drawing.Size(82, 21)
        Me._lblStats_8.TabIndex = 17
        Me._lblStats_8.Text = "FC Images:"
        '
        '_lblStats_7
        '
        Me._lblStats_7.BackColor = System.Drawing.SystemColors.Control
        Me._lblStats_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblStats_7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblStats_7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStats.SetIndex(Me._lblStats_7, CType(7, Short))
        Me._lblStats_7.Location = New System.Drawing.Point(10, 335)
        Me._lblStats_7.Name = "_lblStats_7"
        Me._lblStats_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblStats_7.Size = New System.Drawing.Size(82, 20)
        Me._lblStats_7.TabIndex = 16
        Me._lblStats_7.Text = "FC Folders:"
        '
        'lblNFCImages
        '
        Me.lblNFCImages.BackColor = System.Drawing.SystemColors.Control
        Me.lblNFCImages.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNFCImages.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNFCImages.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNFCImages.Location = New System.Drawing.Point(113, 363)
        Me.lblNFCImages.Name = "lblNFCImages"
        Me.lblNFCImages.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNFCImages.Size = New System.Drawing.Size(134, 21)
        Me.lblNFCImages.TabIndex = 15
        Me.lblNFCImages.Text = "# Loaded"
        '
        'lblNFCFolders
        '
        Me.lblNFCFolders.BackColor = System.Drawing.SystemColors.Control
        Me.lblNFCFolders.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNFCFolders.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNFCFolders.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNFCFolders.Location = New System.Drawing.Point(113, 335)
        Me.lblNFCFolders.Name = "lblNFCFolders"
        Me.lblNFCFolders.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNFCFolders.Size = New System.Drawing.Size(134, 20)
        Me.lblNFCFolders.TabIndex = 14
        Me.lblNFCFolders.Text = "# Loaded"
        '
        'lblNUnfiled
        '
        Me.lblNUnfiled.BackColor = System.Drawing.Color.Transparent
        Me.lblNUnfiled.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNUnfiled.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNUnfiled.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNUnfiled.Location = New System.Drawing.Point(92, 148)
        Me.lblNUnfiled.Name = "lblNUnfiled"
        Me.lblNUnfiled.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNUnfiled.Size = New System.Drawing.Size(63, 20)
        Me.lblNUnfiled.TabIndex = 13
        Me.lblNUnfiled.Text = "# Unfiled"
        '
        'lblNSubmitted
        '
        Me.lblNSubmitted.BackColor = System.Drawing.Color.Transparent
        Me.lblNSubmitted.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNSubmitted.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNSubmitted.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNSubmitted.Location = New System.Drawing.Point(266, 68)
        Me.lblNSubmitted.Name = "lblNSubmitted"
        Me.lblNSubmitted.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNSubmitted.Size = New System.Drawing.Size(63, 22)
        Me.lblNSubmitted.TabIndex = 12
        Me.lblNSubmitted.Text = "# Submit"
        '
        'lblNSubmissions
        '
        Me.lblNSubmissions.BackColor = System.Drawing.Color.Transparent
        Me.lblNSubmissions.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNSubmissions.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNSubmissions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNSubmissions.Location = New System.Drawing.Point(266, 128)
        Me.lblNSubmissions.Name = "lblNSubmissions"
        Me.lblNSubmissions.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNSubmissions.Size = New System.Drawing.Size(62, 21)
        Me.lblNSubmissions.TabIndex = 11
        Me.lblNSubmissions.Text = "Submissions"
        '
        'lblPKeeper
        '
        Me.lblPKeeper.BackColor = System.Drawing.Color.Transparent
        Me.lblPKeeper.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPKeeper.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPKeeper.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPKeeper.Location = New System.Drawing.Point(266, 29)
        Me.lblPKeeper.Name = "lblPKeeper"
        Me.lblPKeeper.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPKeeper.Size = New System.Drawing.Size(78, 22)
        Me.lblPKeeper.TabIndex = 10
        Me.lblPKeeper.Text = "Keeper %"
        '
        'lblNFiled
        '
        Me.lblNFiled.BackColor = System.Drawing.Color.Transparent
        Me.lblNFiled.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNFiled.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNFiled.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNFiled.Location = New System.Drawing.Point(266, 48)
        Me.lblNFiled.Name = "lblNFiled"
        Me.lblNFiled.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNFiled.Size = New System.Drawing.Size(63, 22)
        Me.lblNFiled.TabIndex = 9
        Me.lblNFiled.Text = "# Filed"
        '
        'lblNDeleted
        '
        Me.lblNDeleted.BackColor = System.Drawing.Color.Transparent
        Me.lblNDeleted.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNDeleted.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNDeleted.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNDeleted.Location = New System.Drawing.Point(92, 68)
        Me.lblNDeleted.Name = "lblNDeleted"
        Me.lblNDeleted.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNDeleted.Size = New System.Drawing.Size(68, 22)
        Me.lblNDeleted.TabIndex = 8
        Me.lblNDeleted.Text = "# Deleted"
        '
        'lblNLoaded
        '
        Me.lblNLoaded.BackColor = System.Drawing.Color.Transparent
        Me.lblNLoaded.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNLoaded.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNLoaded.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNLoaded.Location = New System.Drawing.Point(92, 48)
        Me.lblNLoaded.Name = "lblNLoaded"
        Me.lblNLoaded.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNLoaded.Size = New System.Drawing.Size(68, 22)
        Me.lblNLoaded.TabIndex = 7
        Me.lblNLoaded.Text = "# Loaded"
        '
        '_lblStats_6
        '
        Me._lblStats_6.BackColor = System.Drawing.Color.Transparent
        Me._lblStats_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblStats_6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblStats_6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStats.SetIndex(Me._lblStats_6, CType(6, Short))
        Me._lblStats_6.Location = New System.Drawing.Point(0, 148)
        Me._lblStats_6.Name = "_lblStats_6"
        Me._lblStats_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblStats_6.Size = New System.Drawing.Size(83, 20)
        Me._lblStats_6.TabIndex = 6
        Me._lblStats_6.Text = "Images:"
        Me._lblStats_6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_lblStats_5
        '
        Me._lblStats_5.BackColor = System.Drawing.Color.Transparent
        Me._lblStats_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblStats_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblStats_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStats.SetIndex(Me._lblStats_5, CType(5, Short))
        Me._lblStats_5.Location = New System.Drawing.Point(174, 68)
        Me._lblStats_5.Name = "_lblStats_5"
        Me._lblStats_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblStats_5.Size = New System.Drawing.Size(83, 22)
        Me._lblStats_5.TabIndex = 5
        Me._lblStats_5.Text = "# Submitted:"
        Me._lblStats_5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_lblStats_4
        '
        Me._lblStats_4.BackColor = System.Drawing.Color.Transparent
        Me._lblStats_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblStats_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblStats_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStats.SetIndex(Me._lblStats_4, CType(4, Short))
        Me._lblStats_4.Location = New System.Drawing.Point(174, 128)
        Me._lblStats_4.Name = "_lblStats_4"
        Me._lblStats_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblStats_4.Size = New System.Drawing.Size(83, 21)
        Me._lblStats_4.TabIndex = 4
        Me._lblStats_4.Text = "Submissions:"
        Me._lblStats_4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_lblStats_3
        '
        Me._lblStats_3.BackColor = System.Drawing.Color.Transparent
        Me._lblStats_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblStats_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblStats_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStats.SetIndex(Me._lblStats_3, CType(3, Short))
        Me._lblStats_3.Location = New System.Drawing.Point(174, 29)
        Me._lblStats_3.Name = "_lblStats_3"
        Me._lblStats_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblStats_3.Size = New System.Drawing.Size(83, 22)
        Me._lblStats_3.TabIndex = 3
        Me._lblStats_3.Text = "Keeper %:"
        Me._lblStats_3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_lblStats_2
        '
        Me._lblStats_2.BackColor = System.Drawing.Color.Transparent
        Me._lblStats_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblStats_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblStats_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStats.SetIndex(Me._lblStats_2, CType(2, Short))
        Me._lblStats_2.Location = New System.Drawing.Point(174, 48)
        Me._lblStats_2.Name = "_lblStats_2"
        Me._lblStats_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblStats_2.Size = New System.Drawing.Size(83, 22)
        Me._lblStats_2.TabIndex = 2
        Me._lblStats_2.Text = "# Filed:"
        Me._lblStats_2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_lblStats_1
        '
        Me._lblStats_1.BackColor = System.Drawing.Color.Transparent
        Me._lblStats_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblStats_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblStats_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStats.SetIndex(Me._lblStats_1, CType(1, Short))
        Me._lblStats_1.Location = New System.Drawing.Point(0, 68)
        Me._lblStats_1.Name = "_lblStats_1"
        Me._lblStats_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblStats_1.Size = New System.Drawing.Size(83, 22)
        Me._lblStats_1.TabIndex = 1
        Me._lblStats_1.Text = "# Deleted:"
        Me._lblStats_1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_lblStats_0
        '
        Me._lblStats_0.BackColor = System.Drawing.Color.Transparent
        Me._lblStats_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblStats_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblStats_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStats.SetIndex(Me._lblStats_0, CType(0, Short))
        Me._lblStats_0.Location = New System.Drawing.Point(0, 48)
        Me._lblStats_0.Name = "_lblStats_0"
        Me._lblStats_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblStats_0.Size = New System.Drawing.Size(83, 22)
        Me._lblStats_0.TabIndex = 0
        Me._lblStats_0.Text = "# Loaded:"
        Me._lblStats_0.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmStats
        '
        Me.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Appearance.Options.UseFont = True
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 15)
        Me.ClientSize = New System.Drawing.Size(456, 186)
        Me.Controls.Add(Me.btnUpdate)
        Me.Controls.Add(Me.btnReset)
        Me.Controls.Add(Me.lblSince)
        Me.Controls.Add(Me.Line2)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Line1)
        Me.Controls.Add(Me.lblNActive)
        Me.Controls.Add(Me._lblStats_11)
        Me.Controls.Add(Me.lblNShoots)
        Me.Controls.Add(Me._lblStats_10)
        Me.Controls.Add(Me.lblFCSize)
        Me.Controls.Add(Me._lblStats_9)
        Me.Controls.Add(Me._lblStats_8)
        Me.Controls.Add(Me._lblStats_7)
        Me.Controls.Add(Me.lblNFCImages)
        Me.Controls.Add(Me.lblNFCFolders)
        Me.Controls.Add(Me.lblNUnfiled)
        Me.Controls.Add(Me.lblNSubmitted)
        Me.Controls.Add(Me.lblNSubmissions)
        Me.Controls.Add(Me.lblPKeeper)
        Me.Controls.Add(Me.lblNFiled)
        Me.Controls.Add(Me.lblNDeleted)
        Me.Controls.Add(Me.lblNLoaded)
        Me.Controls.Add(Me._lblStats_6)
        Me.Controls.Add(Me._lblStats_5)
        Me.Controls.Add(Me._lblStats_4)
        Me.Controls.Add(Me._lblStats_3)
        Me.Controls.Add(Me._lblStats_2)
        Me.Controls.Add(Me._lblStats_1)
        Me.Controls.Add(Me._lblStats_0)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 24)
        Me.Name = "frmStats"
        Me.Text = "DigitalPro: Your Photo Stats"
        CType(Me.lblStats, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
