<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPhotoshopActions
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
        Me.btnGetPhotoshopActions = New DevExpress.XtraEditors.SimpleButton
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl
        Me.btnOkay = New DevExpress.XtraEditors.SimpleButton
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton
        Me.btnHelp = New DevExpress.XtraEditors.SimpleButton
        Me.cmbActions = New DevExpress.XtraEditors.ComboBoxEdit
        Me.cmbActionSets = New DevExpress.XtraEditors.ComboBoxEdit
        CType(Me.cmbActions.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbActionSets.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnGetPhotoshopActions
        '
        Me.btnGetPhotoshopActions.Location = New System.Drawing.Point(13, 13)
        Me.btnGetPhotoshopActions.Name = "btnGetPhotoshopActions"
        Me.btnGetPhotoshopActions.Size = New System.Drawing.Size(193, 23)
        Me.btnGetPhotoshopActions.TabIndex = 0
        Me.btnGetPhotoshopActions.Text = "Get Action Sets from Photoshop ..."
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(13, 53)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(54, 13)
        Me.LabelControl1.TabIndex = 3
        Me.LabelControl1.Text = "Action Sets"
        '
        'LabelControl2
        '
        Me.LabelControl2.Location = New System.Drawing.Point(13, 113)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(35, 13)
        Me.LabelControl2.TabIndex = 4
        Me.LabelControl2.Text = "Actions"
        '
        'btnOkay
        '
        Me.btnOkay.Location = New System.Drawing.Point(243, 13)
        Me.btnOkay.Name = "btnOkay"
        Me.btnOkay.Size = New System.Drawing.Size(75, 23)
        Me.btnOkay.TabIndex = 5
        Me.btnOkay.Text = "Okay"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(243, 43)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "Cancel"
        '
        'btnHelp
        '
        Me.btnHelp.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnHelp.Location = New System.Drawing.Point(243, 94)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(75, 23)
        Me.btnHelp.TabIndex = 7
        Me.btnHelp.Text = "Help"
        '
        'cmbActions
        '
        Me.cmbActions.Location = New System.Drawing.Point(13, 132)
        Me.cmbActions.Name = "cmbActions"
        Me.cmbActions.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbActions.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.cmbActions.Size = New System.Drawing.Size(203, 20)
        Me.cmbActions.TabIndex = 10
        '
        'cmbActionSets
        '
        Me.cmbActionSets.Location = New System.Drawing.Point(13, 72)
        Me.cmbActionSets.Name = "cmbActionSets"
        Me.cmbActionSets.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbActionSets.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.cmbActionSets.Size = New System.Drawing.Size(203, 20)
        Me.cmbActionSets.TabIndex = 11
        '
        'frmPhotoshopActions
        '
        Me.AcceptButton = Me.btnOkay
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(340, 264)
        Me.Controls.Add(Me.cmbActionSets)
        Me.Controls.Add(Me.cmbActions)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOkay)
        Me.Controls.Add(Me.LabelControl2)
        Me.Controls.Add(Me.LabelControl1)
        Me.Controls.Add(Me.btnGetPhotoshopActions)
        Me.HelpButton = True
        Me.Name = "frmPhotoshopActions"
        Me.Text = "Choose Photoshop Action"
        Me.TopMost = True
        CType(Me.cmbActions.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbActionSets.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnGetPhotoshopActions As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btnOkay As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnHelp As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents cmbActions As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cmbActionSets As DevExpress.XtraEditors.ComboBoxEdit
End Class
