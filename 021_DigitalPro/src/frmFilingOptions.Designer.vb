<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFilingOptions
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.spinWarnDaysValidate = New DevExpress.XtraEditors.SpinEdit
        Me.chkOnlyValidate = New DevExpress.XtraEditors.CheckEdit
        Me.btnValidateAll = New DevExpress.XtraEditors.SimpleButton
        Me.btnDuplicateAll = New DevExpress.XtraEditors.SimpleButton
        Me.btnDone = New DevExpress.XtraEditors.SimpleButton
        Me.btnValidateAllNew = New DevExpress.XtraEditors.SimpleButton
        Me.btnDuplicateAllNew = New DevExpress.XtraEditors.SimpleButton
        Me.CtlFolderPair4 = New DigitalPro.ctlFolderPair
        Me.CtlFolderPair3 = New DigitalPro.ctlFolderPair
        Me.CtlFolderPair2 = New DigitalPro.ctlFolderPair
        Me.CtlFolderPair1 = New DigitalPro.ctlFolderPair
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.spinWarnDaysValidate.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkOnlyValidate.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CtlFolderPair4)
        Me.GroupBox1.Controls.Add(Me.CtlFolderPair3)
        Me.GroupBox1.Controls.Add(Me.CtlFolderPair2)
        Me.GroupBox1.Controls.Add(Me.CtlFolderPair1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 103)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(626, 402)
        Me.GroupBox1.TabIndex = 165
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Additional Image Locations"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.spinWarnDaysValidate)
        Me.GroupBox2.Controls.Add(Me.chkOnlyValidate)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(414, 75)
        Me.GroupBox2.TabIndex = 166
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Duplication Options"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(88, 49)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(258, 13)
        Me.Label1.TabIndex = 167
        Me.Label1.Text = "Warn me when I haven't validated in this many days"
        '
        'spinWarnDaysValidate
        '
        Me.spinWarnDaysValidate.EditValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.spinWarnDaysValidate.Location = New System.Drawing.Point(18, 46)
        Me.spinWarnDaysValidate.Name = "spinWarnDaysValidate"
        Me.spinWarnDaysValidate.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton})
        Me.spinWarnDaysValidate.Size = New System.Drawing.Size(55, 20)
        Me.spinWarnDaysValidate.TabIndex = 166
        '
        'chkOnlyValidate
        '
        Me.chkOnlyValidate.Location = New System.Drawing.Point(16, 20)
        Me.chkOnlyValidate.Name = "chkOnlyValidate"
        Me.chkOnlyValidate.Properties.Caption = "Only Validate Duplicate Folders -- Do not Clone or Copy"
        Me.chkOnlyValidate.Size = New System.Drawing.Size(298, 18)
        Me.chkOnlyValidate.TabIndex = 165
        '
        'btnValidateAll
        '
        Me.btnValidateAll.Location = New System.Drawing.Point(454, 45)
        Me.btnValidateAll.Name = "btnValidateAll"
        Me.btnValidateAll.Size = New System.Drawing.Size(76, 23)
        Me.btnValidateAll.TabIndex = 167
        Me.btnValidateAll.Text = "Validate All"
        '
        'btnDuplicateAll
        '
        Me.btnDuplicateAll.Location = New System.Drawing.Point(454, 74)
        Me.btnDuplicateAll.Name = "btnDuplicateAll"
        Me.btnDuplicateAll.Size = New System.Drawing.Size(76, 23)
        Me.btnDuplicateAll.TabIndex = 168
        Me.btnDuplicateAll.Text = "Duplicate All"
        '
        'btnDone
        '
        Me.btnDone.Location = New System.Drawing.Point(454, 16)
        Me.btnDone.Name = "btnDone"
        Me.btnDone.Size = New System.Drawing.Size(112, 23)
        Me.btnDone.TabIndex = 169
        Me.btnDone.Text = "Done"
        '
        'btnValidateAllNew
        '
        Me.btnValidateAllNew.Location = New System.Drawing.Point(536, 45)
        Me.btnValidateAllNew.Name = "btnValidateAllNew"
        Me.btnValidateAllNew.Size = New System.Drawing.Size(96, 23)
        Me.btnValidateAllNew.TabIndex = 170
        Me.btnValidateAllNew.Text = "Validate All New"
        '
        'btnDuplicateAllNew
        '
        Me.btnDuplicateAllNew.Location = New System.Drawing.Point(536, 74)
        Me.btnDuplicateAllNew.Name = "btnDuplicateAllNew"
        Me.btnDuplicateAllNew.Size = New System.Drawing.Size(96, 23)
        Me.btnDuplicateAllNew.TabIndex = 171
        Me.btnDuplicateAllNew.Text = "Duplicate All New"
        '
        'CtlFolderPair4
        '
        Me.CtlFolderPair4.Location = New System.Drawing.Point(16, 304)
        Me.CtlFolderPair4.Name = "CtlFolderPair4"
        Me.CtlFolderPair4.Size = New System.Drawing.Size(604, 89)
        Me.CtlFolderPair4.TabIndex = 4
        '
        'CtlFolderPair3
        '
        Me.CtlFolderPair3.Location = New System.Drawing.Point(16, 209)
        Me.CtlFolderPair3.Name = "CtlFolderPair3"
        Me.CtlFolderPair3.Size = New System.Drawing.Size(604, 89)
        Me.CtlFolderPair3.TabIndex = 3
        '
        'CtlFolderPair2
        '
        Me.CtlFolderPair2.Location = New System.Drawing.Point(16, 113)
        Me.CtlFolderPair2.Name = "CtlFolderPair2"
        Me.CtlFolderPair2.Size = New System.Drawing.Size(604, 90)
        Me.CtlFolderPair2.TabIndex = 2
        '
        'CtlFolderPair1
        '
        Me.CtlFolderPair1.Location = New System.Drawing.Point(16, 20)
        Me.CtlFolderPair1.Name = "CtlFolderPair1"
        Me.CtlFolderPair1.Size = New System.Drawing.Size(604, 87)
        Me.CtlFolderPair1.TabIndex = 1
        '
        'frmFilingOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(679, 515)
        Me.Controls.Add(Me.btnDuplicateAllNew)
        Me.Controls.Add(Me.btnValidateAllNew)
        Me.Controls.Add(Me.btnDone)
        Me.Controls.Add(Me.btnDuplicateAll)
        Me.Controls.Add(Me.btnValidateAll)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "frmFilingOptions"
        Me.Text = "Advanced Filing Options"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.spinWarnDaysValidate.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkOnlyValidate.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CtlFolderPair3 As DigitalPro.ctlFolderPair
    Friend WithEvents CtlFolderPair2 As DigitalPro.ctlFolderPair
    Friend WithEvents CtlFolderPair1 As DigitalPro.ctlFolderPair
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents chkOnlyValidate As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents CtlFolderPair4 As DigitalPro.ctlFolderPair
    Friend WithEvents btnValidateAll As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnDuplicateAll As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents spinWarnDaysValidate As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents btnDone As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnValidateAllNew As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnDuplicateAllNew As DevExpress.XtraEditors.SimpleButton
End Class
