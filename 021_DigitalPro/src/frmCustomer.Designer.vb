Partial Class frmCustomer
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
    Friend WithEvents lstCustomers As System.Windows.Forms.ListBox
    Friend WithEvents lblOrganizationName As System.Windows.Forms.Label
    Friend WithEvents txtOrganizationName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblContactName As System.Windows.Forms.Label
    Friend WithEvents txtContactName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblAddress1 As System.Windows.Forms.Label
    Friend WithEvents txtAddress1 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblAddress2 As System.Windows.Forms.Label
    Friend WithEvents txtAddress2 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblCity As System.Windows.Forms.Label
    Friend WithEvents txtCity As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblState As System.Windows.Forms.Label
    Friend WithEvents txtState As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblCode As System.Windows.Forms.Label
    Friend WithEvents txtCode As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblCountry As System.Windows.Forms.Label
    Friend WithEvents txtCountry As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblPhone As System.Windows.Forms.Label
    Friend WithEvents txtPhone As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblFax As System.Windows.Forms.Label
    Friend WithEvents txtFax As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblNotes As System.Windows.Forms.Label
    Friend WithEvents txtNotes As DevExpress.XtraEditors.TextEdit
    Friend WithEvents btnNew As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnClose As DevExpress.XtraEditors.SimpleButton
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lstCustomers = New System.Windows.Forms.ListBox
        Me.lblOrganizationName = New System.Windows.Forms.Label
        Me.txtOrganizationName = New DevExpress.XtraEditors.TextEdit
        Me.lblContactName = New System.Windows.Forms.Label
        Me.txtContactName = New DevExpress.XtraEditors.TextEdit
        Me.lblAddress1 = New System.Windows.Forms.Label
        Me.txtAddress1 = New DevExpress.XtraEditors.TextEdit
        Me.lblAddress2 = New System.Windows.Forms.Label
        Me.txtAddress2 = New DevExpress.XtraEditors.TextEdit
        Me.lblCity = New System.Windows.Forms.Label
        Me.txtCity = New DevExpress.XtraEditors.TextEdit
        Me.lblState = New System.Windows.Forms.Label
        Me.txtState = New DevExpress.XtraEditors.TextEdit
        Me.lblCode = New System.Windows.Forms.Label
        Me.txtCode = New DevExpress.XtraEditors.TextEdit
        Me.lblCountry = New System.Windows.Forms.Label
        Me.txtCountry = New DevExpress.XtraEditors.TextEdit
        Me.lblPhone = New System.Windows.Forms.Label
        Me.txtPhone = New DevExpress.XtraEditors.TextEdit
        Me.lblFax = New System.Windows.Forms.Label
        Me.txtFax = New DevExpress.XtraEditors.TextEdit
        Me.lblNotes = New System.Windows.Forms.Label
        Me.txtNotes = New DevExpress.XtraEditors.TextEdit
        Me.btnNew = New DevExpress.XtraEditors.SimpleButton
        Me.btnSave = New DevExpress.XtraEditors.SimpleButton
        Me.btnClose = New DevExpress.XtraEditors.SimpleButton
        Me.SuspendLayout()
        '
        'lstCustomers
        '
        Me.lstCustomers.Location = New System.Drawing.Point(8, 8)
        Me.lstCustomers.Name = "lstCustomers"
        Me.lstCustomers.Size = New System.Drawing.Size(200, 310)
        Me.lstCustomers.TabIndex = 0
        '
        'lblOrganizationName
        '
        Me.lblOrganizationName.Location = New System.Drawing.Point(220, 11)
        Me.lblOrganizationName.Name = "lblOrganizationName"
        Me.lblOrganizationName.Size = New System.Drawing.Size(100, 18)
        Me.lblOrganizationName.Text = "Organization:"
        '
        'txtOrganizationName
        '
        Me.txtOrganizationName.Location = New System.Drawing.Point(325, 8)
        Me.txtOrganizationName.Name = "txtOrganizationName"
        Me.txtOrganizationName.Size = New System.Drawing.Size(250, 22)
        Me.txtOrganizationName.TabIndex = 1
        '
        'lblContactName
        '
        Me.lblContactName.Location = New System.Drawing.Point(220, 39)
        Me.lblContactName.Name = "lblContactName"
        Me.lblContactName.Size = New System.Drawing.Size(100, 18)
        Me.lblContactName.Text = "Contact:"
        '
        'txtContactName
        '
        Me.txtContactName.Location = New System.Drawing.Point(325, 36)
        Me.txtContactName.Name = "txtContactName"
        Me.txtContactName.Size = New System.Drawing.Size(250, 22)
        Me.txtContactName.TabIndex = 2
        '
        'lblAddress1
        '
        Me.lblAddress1.Location = New System.Drawing.Point(220, 67)
        Me.lblAddress1.Name = "lblAddress1"
        Me.lblAddress1.Size = New System.Drawing.Size(100, 18)
        Me.lblAddress1.Text = "Address 1:"
        '
        'txtAddress1
        '
        Me.txtAddress1.Location = New System.Drawing.Point(325, 64)
        Me.txtAddress1.Name = "txtAddress1"
        Me.txtAddress1.Size = New System.Drawing.Size(250, 22)
        Me.txtAddress1.TabIndex = 3
        '
        'lblAddress2
        '
        Me.lblAddress2.Location = New System.Drawing.Point(220, 95)
        Me.lblAddress2.Name = "lblAddress2"
        Me.lblAddress2.Size = New System.Drawing.Size(100, 18)
        Me.lblAddress2.Text = "Address 2:"
        '
        'txtAddress2
        '
        Me.txtAddress2.Location = New System.Drawing.Point(325, 92)
        Me.txtAddress2.Name = "txtAddress2"
        Me.txtAddress2.Size = New System.Drawing.Size(250, 22)
        Me.txtAddress2.TabIndex = 4
        '
        'lblCity
        '
        Me.lblCity.Location = New System.Drawing.Point(220, 123)
        Me.lblCity.Name = "lblCity"
        Me.lblCity.Size = New System.Drawing.Size(100, 18)
        Me.lblCity.Text = "City:"
        '
        'txtCity
        '
        Me.txtCity.Location = New System.Drawing.Point(325, 120)
        Me.txtCity.Name = "txtCity"
        Me.txtCity.Size = New System.Drawing.Size(250, 22)
        Me.txtCity.TabIndex = 5
        '
        'lblState
        '
        Me.lblState.Location = New System.Drawing.Point(220, 151)
        Me.lblState.Name = "lblState"
        Me.lblState.Size = New System.Drawing.Size(100, 18)
        Me.lblState.Text = "State:"
        '
        'txtState
        '
        Me.txtState.Location = New System.Drawing.Point(325, 148)
        Me.txtState.Name = "txtState"
        Me.txtState.Size = New System.Drawing.Size(250, 22)
        Me.txtState.TabIndex = 6
        '
        'lblCode
        '
        Me.lblCode.Location = New System.Drawing.Point(220, 179)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Size = New System.Drawing.Size(100, 18)
        Me.lblCode.Text = "Postal Code:"
        '
        'txtCode
        '
        Me.txtCode.Location = New System.Drawing.Point(325, 176)
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(250, 22)
        Me.txtCode.TabIndex = 7
        '
        'lblCountry
        '
        Me.lblCountry.Location = New System.Drawing.Point(220, 207)
        Me.lblCountry.Name = "lblCountry"
        Me.lblCountry.Size = New System.Drawing.Size(100, 18)
        Me.lblCountry.Text = "Country:"
        '
        'txtCountry
        '
        Me.txtCountry.Location = New System.Drawing.Point(325, 204)
        Me.txtCountry.Name = "txtCountry"
        Me.txtCountry.Size = New System.Drawing.Size(250, 22)
        Me.txtCountry.TabIndex = 8
        '
        'lblPhone
        '
        Me.lblPhone.Location = New System.Drawing.Point(220, 235)
        Me.lblPhone.Name = "lblPhone"
        Me.lblPhone.Size = New System.Drawing.Size(100, 18)
        Me.lblPhone.Text = "Telephone:"
        '
        'txtPhone
        '
        Me.txtPhone.Location = New System.Drawing.Point(325, 232)
        Me.txtPhone.Name = "txtPhone"
        Me.txtPhone.Size = New System.Drawing.Size(250, 22)
        Me.txtPhone.TabIndex = 9
        '
        'lblFax
        '
        Me.lblFax.Location = New System.Drawing.Point(220, 263)
        Me.lblFax.Name = "lblFax"
        Me.lblFax.Size = New System.Drawing.Size(100, 18)
        Me.lblFax.Text = "Fax:"
        '
        'txtFax
        '
        Me.txtFax.Location = New System.Drawing.Point(325, 260)
        Me.txtFax.Name = "txtFax"
        Me.txtFax.Size = New System.Drawing.Size(250, 22)
        Me.txtFax.TabIndex = 10
        '
        'lblNotes
        '
        Me.lblNotes.Location = New System.Drawing.Point(220, 291)
        Me.lblNotes.Name = "lblNotes"
        Me.lblNotes.Size = New System.Drawing.Size(100, 18)
        Me.lblNotes.Text = "Notes:"
        '
        'txtNotes
        '
        Me.txtNotes.Location = New System.Drawing.Point(325, 288)
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.Size = New System.Drawing.Size(250, 22)
        Me.txtNotes.TabIndex = 11
        '
        'btnNew
        '
        Me.btnNew.Location = New System.Drawing.Point(590, 8)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(73, 30)
        Me.btnNew.TabIndex = 12
        Me.btnNew.Text = "New"
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(590, 46)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(73, 30)
        Me.btnSave.TabIndex = 13
        Me.btnSave.Text = "Save"
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(590, 84)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(73, 30)
        Me.btnClose.TabIndex = 14
        Me.btnClose.Text = "Close"
        '
        'frmCustomer
        '
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(675, 326)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnNew)
        Me.Controls.Add(Me.txtNotes)
        Me.Controls.Add(Me.lblNotes)
        Me.Controls.Add(Me.txtFax)
        Me.Controls.Add(Me.lblFax)
        Me.Controls.Add(Me.txtPhone)
        Me.Controls.Add(Me.lblPhone)
        Me.Controls.Add(Me.txtCountry)
        Me.Controls.Add(Me.lblCountry)
        Me.Controls.Add(Me.txtCode)
        Me.Controls.Add(Me.lblCode)
        Me.Controls.Add(Me.txtState)
        Me.Controls.Add(Me.lblState)
        Me.Controls.Add(Me.txtCity)
        Me.Controls.Add(Me.lblCity)
        Me.Controls.Add(Me.txtAddress2)
        Me.Controls.Add(Me.lblAddress2)
        Me.Controls.Add(Me.txtAddress1)
        Me.Controls.Add(Me.lblAddress1)
        Me.Controls.Add(Me.txtContactName)
        Me.Controls.Add(Me.lblContactName)
        Me.Controls.Add(Me.txtOrganizationName)
        Me.Controls.Add(Me.lblOrganizationName)
        Me.Controls.Add(Me.lstCustomers)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCustomer"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Customers"
        Me.ResumeLayout(False)

    End Sub
#End Region

End Class
