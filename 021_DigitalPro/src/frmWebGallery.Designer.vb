<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWebGallery
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents GroupBox1 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnOkay As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents GroupBox2 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents txtImageNext As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtTableNext As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtTablePrev As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtImagePrev As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtLabelGallery As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtImageAttributes As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtTableAttributes As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtStartPage As System.Windows.Forms.TextBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBox1 = New DevExpress.XtraEditors.GroupControl
        Me.txtImageNext = New DevExpress.XtraEditors.TextEdit
        Me.txtTableNext = New DevExpress.XtraEditors.TextEdit
        Me.txtTablePrev = New DevExpress.XtraEditors.TextEdit
        Me.txtImagePrev = New DevExpress.XtraEditors.TextEdit
        Me.txtLabelGallery = New DevExpress.XtraEditors.TextEdit
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnOkay = New DevExpress.XtraEditors.SimpleButton
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton
        Me.GroupBox2 = New DevExpress.XtraEditors.GroupControl
        Me.txtImageAttributes = New DevExpress.XtraEditors.TextEdit
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtTableAttributes = New DevExpress.XtraEditors.TextEdit
        Me.Label6 = New System.Windows.Forms.Label
        Me.GroupBox3 = New DevExpress.XtraEditors.GroupControl
        Me.txtStartPage = New System.Windows.Forms.TextBox
        CType(Me.GroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.txtImageNext.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTableNext.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTablePrev.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtImagePrev.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLabelGallery.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.txtImageAttributes.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTableAttributes.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtImageNext)
        Me.GroupBox1.Controls.Add(Me.txtTableNext)
        Me.GroupBox1.Controls.Add(Me.txtTablePrev)
        Me.GroupBox1.Controls.Add(Me.txtImagePrev)
        Me.GroupBox1.Controls.Add(Me.txtLabelGallery)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(15, 73)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(248, 196)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.Text = "Button Labels"
        '
        'txtImageNext
        '
        Me.txtImageNext.EditValue = "Next"
        Me.txtImageNext.Location = New System.Drawing.Point(132, 130)
        Me.txtImageNext.Name = "txtImageNext"
        Me.txtImageNext.Size = New System.Drawing.Size(102, 20)
        Me.txtImageNext.TabIndex = 11
        '
        'txtTableNext
        '
        Me.txtTableNext.EditValue = "Next"
        Me.txtTableNext.Location = New System.Drawing.Point(132, 66)
        Me.txtTableNext.Name = "txtTableNext"
        Me.txtTableNext.Size = New System.Drawing.Size(102, 20)
        Me.txtTableNext.TabIndex = 7
        '
        'txtTablePrev
        '
        Me.txtTablePrev.EditValue = "Previous"
        Me.txtTablePrev.Location = New System.Drawing.Point(132, 98)
        Me.txtTablePrev.Name = "txtTablePrev"
        Me.txtTablePrev.Size = New System.Drawing.Size(102, 20)
        Me.txtTablePrev.TabIndex = 9
        '
        'txtImagePrev
        '
        Me.txtImagePrev.EditValue = "Previous"
        Me.txtImagePrev.Location = New System.Drawing.Point(132, 163)
        Me.txtImagePrev.Name = "txtImagePrev"
        Me.txtImagePrev.Size = New System.Drawing.Size(102, 20)
        Me.txtImagePrev.TabIndex = 13
        '
        'txtLabelGallery
        '
        Me.txtLabelGallery.EditValue = "Gallery"
        Me.txtLabelGallery.Location = New System.Drawing.Point(132, 32)
        Me.txtLabelGallery.Name = "txtLabelGallery"
        Me.txtLabelGallery.Size = New System.Drawing.Size(102, 20)
        Me.txtLabelGallery.TabIndex = 5
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(15, 66)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(87, 16)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Next (Table)"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(15, 98)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(102, 16)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Previous (Table)"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(15, 163)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(109, 17)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Previous (Image)"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(15, 130)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(95, 16)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Next (Image)"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(15, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(87, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Light Table"
        '
        'btnOkay
        '
        Me.btnOkay.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOkay.Location = New System.Drawing.Point(416, 16)
        Me.btnOkay.Name = "btnOkay"
        Me.btnOkay.Size = New System.Drawing.Size(74, 32)
        Me.btnOkay.TabIndex = 1
        Me.btnOkay.Text = "Okay"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(416, 66)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(74, 32)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtImageAttributes)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.txtTableAttributes)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Location = New System.Drawing.Point(15, 285)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(482, 98)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.Text = "Table Attributes"
        '
        'txtImageAttributes
        '
        Me.txtImageAttributes.EditValue = """WIDTH=100%"""
        Me.txtImageAttributes.Location = New System.Drawing.Point(168, 66)
        Me.txtImageAttributes.Name = "txtImageAttributes"
        Me.txtImageAttributes.Size = New System.Drawing.Size(300, 20)
        Me.txtImageAttributes.TabIndex = 17
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(22, 66)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(139, 16)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "Image Table Attributes"
        '
        'txtTableAttributes
        '
        Me.txtTableAttributes.EditValue = "BORDER=5"
        Me.txtTableAttributes.Location = New System.Drawing.Point(168, 32)
        Me.txtTableAttributes.Name = "txtTableAttributes"
        Me.txtTableAttributes.Size = New System.Drawing.Size(300, 20)
        Me.txtTableAttributes.TabIndex = 15
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(22, 32)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(139, 16)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "Gallery Table Attributes"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.txtStartPage)
        Me.GroupBox3.Location = New System.Drawing.Point(15, 9)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(248, 57)
        Me.GroupBox3.TabIndex = 4
        Me.GroupBox3.Text = "Start page name:"
        '
        'txtStartPage
        '
        Me.txtStartPage.Location = New System.Drawing.Point(73, 25)
        Me.txtStartPage.Name = "txtStartPage"
        Me.txtStartPage.Size = New System.Drawing.Size(161, 20)
        Me.txtStartPage.TabIndex = 0
        Me.txtStartPage.Text = "table1.htm"
        '
        'frmWebGallery
        '
        Me.AcceptButton = Me.btnOkay
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.AutoScroll = True
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(521, 380)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOkay)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "frmWebGallery"
        Me.Text = "Web Gallery Options"
        CType(Me.GroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.txtImageNext.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTableNext.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTablePrev.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtImagePrev.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLabelGallery.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.txtImageAttributes.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTableAttributes.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
