<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlConvertLocations
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        AddHandler btnImageList.Click, AddressOf btnImageList_Click
    End Sub
    'UserControl overrides dispose to clean up the component list.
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
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctlConvertLocations))
        Me.Frame3 = New DevExpress.XtraEditors.GroupControl
        Me.cmbRawSubmit = New DevExpress.XtraEditors.ComboBoxEdit
        Me.radioDestination = New DevExpress.XtraEditors.RadioGroup
        Me.txtSubFolder = New DevExpress.XtraEditors.TextEdit
        Me.ctlSubmissions = New System.Windows.Forms.ComboBox
        Me.txtFolderName = New System.Windows.Forms.TextBox
        Me.btnFolderLocation = New DevExpress.XtraEditors.SimpleButton
        Me.Frame1 = New DevExpress.XtraEditors.GroupControl
        Me.lstImages = New DevExpress.XtraEditors.ListBoxControl
        Me.btnImageList = New DevExpress.XtraEditors.SimpleButton
        CType(Me.Frame3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3.SuspendLayout()
        CType(Me.cmbRawSubmit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.radioDestination.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSubFolder.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Frame1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame1.SuspendLayout()
        CType(Me.lstImages, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame3
        '
        Me.Frame3.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Appearance.Options.UseBackColor = True
        Me.Frame3.Appearance.Options.UseForeColor = True
        Me.Frame3.Controls.Add(Me.cmbRawSubmit)
        Me.Frame3.Controls.Add(Me.radioDestination)
        Me.Frame3.Controls.Add(Me.txtSubFolder)
        Me.Frame3.Controls.Add(Me.ctlSubmissions)
        Me.Frame3.Controls.Add(Me.txtFolderName)
        Me.Frame3.Controls.Add(Me.btnFolderLocation)
        Me.Frame3.Location = New System.Drawing.Point(179, 0)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(405, 106)
        Me.Frame3.TabIndex = 34
        Me.Frame3.Text = "Place Converted (Submitted) Images In:"
        '
        'cmbRawSubmit
        '
        Me.cmbRawSubmit.EditValue = "Submit Raw also?"
        Me.cmbRawSubmit.Location = New System.Drawing.Point(280, 25)
        Me.cmbRawSubmit.Name = "cmbRawSubmit"
        Me.cmbRawSubmit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbRawSubmit.Properties.DropDownRows = 3
        Me.cmbRawSubmit.Properties.Items.AddRange(New Object() {"Submit selected images", "Submit companion Raw images also", "Submit only Raw images"})
        Me.cmbRawSubmit.Size = New System.Drawing.Size(115, 20)
        Me.cmbRawSubmit.TabIndex = 63
        '
        'radioDestination
        '
        Me.radioDestination.Location = New System.Drawing.Point(5, 23)
        Me.radioDestination.Name = "radioDestination"
        Me.radioDestination.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.radioDestination.Properties.Appearance.Options.UseBackColor = True
        Me.radioDestination.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.radioDestination.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem("Submission", "Submission:"), New DevExpress.XtraEditors.Controls.RadioGroupItem("Folder", "Folder:"), New DevExpress.XtraEditors.Controls.RadioGroupItem("Sub-Folder", "Sub-Folder:")})
        Me.radioDestination.Size = New System.Drawing.Size(83, 83)
        Me.radioDestination.TabIndex = 106
        '
        'txtSubFolder
        '
        Me.txtSubFolder.EditValue = "(subfolder)"
        Me.txtSubFolder.Location = New System.Drawing.Point(94, 77)
        Me.txtSubFolder.Name = "txtSubFolder"
        Me.txtSubFolder.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.txtSubFolder.Properties.Appearance.Options.UseBackColor = True
        Me.txtSubFolder.Size = New System.Drawing.Size(177, 20)
        Me.txtSubFolder.TabIndex = 105
        '
        'ctlSubmissions
        '
        Me.ctlSubmissions.BackColor = System.Drawing.SystemColors.Window
        Me.ctlSubmissions.Cursor = System.Windows.Forms.Cursors.Default
        Me.ctlSubmissions.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ctlSubmissions.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ctlSubmissions.Location = New System.Drawing.Point(93, 23)
        Me.ctlSubmissions.Name = "ctlSubmissions"
        Me.ctlSubmissions.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ctlSubmissions.Size = New System.Drawing.Size(178, 22)
        Me.ctlSubmissions.TabIndex = 1
        '
        'txtFolderName
        '
        Me.txtFolderName.AcceptsReturn = True
        Me.txtFolderName.BackColor = System.Drawing.SystemColors.Window
        Me.txtFolderName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFolderName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFolderName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFolderName.Location = New System.Drawing.Point(94, 51)
        Me.txtFolderName.MaxLength = 0
        Me.txtFolderName.Name = "txtFolderName"
        Me.txtFolderName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFolderName.Size = New System.Drawing.Size(259, 20)
        Me.txtFolderName.TabIndex = 3
        '
        'btnFolderLocation
        '
        Me.btnFolderLocation.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFolderLocation.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnFolderLocation.Appearance.Options.UseFont = True
        Me.btnFolderLocation.Appearance.Options.UseForeColor = True
        Me.btnFolderLocation.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnFolderLocation.Image = CType(resources.GetObject("btnFolderLocation.Image"), System.Drawing.Image)
        Me.btnFolderLocation.Location = New System.Drawing.Point(359, 51)
        Me.btnFolderLocation.Name = "btnFolderLocation"
        Me.btnFolderLocation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnFolderLocation.Size = New System.Drawing.Size(36, 27)
        Me.btnFolderLocation.TabIndex = 4
        Me.btnFolderLocation.Tag = "1"
        '
        'Frame1
        '
        Me.Frame1.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Appearance.Options.UseBackColor = True
        Me.Frame1.Appearance.Options.UseForeColor = True
        Me.Frame1.Controls.Add(Me.lstImages)
        Me.Frame1.Controls.Add(Me.btnImageList)
        Me.Frame1.Location = New System.Drawing.Point(0, 0)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(173, 106)
        Me.Frame1.TabIndex = 33
        Me.Frame1.Text = "Source Images:"
        '
        'lstImages
        '
        Me.lstImages.Location = New System.Drawing.Point(13, 23)
        Me.lstImages.Name = "lstImages"
        Me.lstImages.Size = New System.Drawing.Size(155, 55)
        Me.lstImages.TabIndex = 37
        '
        'btnImageList
        '
        Me.btnImageList.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnImageList.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnImageList.Appearance.Options.UseFont = True
        Me.btnImageList.Appearance.Options.UseForeColor = True
        Me.btnImageList.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnImageList.Location = New System.Drawing.Point(13, 84)
        Me.btnImageList.Name = "btnImageList"
        Me.btnImageList.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnImageList.Size = New System.Drawing.Size(155, 17)
        Me.btnImageList.TabIndex = 36
        Me.btnImageList.Text = "View Image List..."
        '
        'ctlConvertLocations
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame1)
        Me.Name = "ctlConvertLocations"
        Me.Size = New System.Drawing.Size(590, 110)
        CType(Me.Frame3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3.ResumeLayout(False)
        Me.Frame3.PerformLayout()
        CType(Me.cmbRawSubmit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.radioDestination.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSubFolder.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Frame1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame1.ResumeLayout(False)
        CType(Me.lstImages, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame3 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents radioDestination As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents txtSubFolder As DevExpress.XtraEditors.TextEdit
    Friend WithEvents cmbRawSubmit As DevExpress.XtraEditors.ComboBoxEdit
    Public WithEvents ctlSubmissions As System.Windows.Forms.ComboBox
    Public WithEvents txtFolderName As System.Windows.Forms.TextBox
    Public WithEvents btnFolderLocation As DevExpress.XtraEditors.SimpleButton
    Public WithEvents Frame1 As DevExpress.XtraEditors.GroupControl
    Public WithEvents btnImageList As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lstImages As DevExpress.XtraEditors.ListBoxControl
#End Region
End Class
