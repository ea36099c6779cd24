Option Explicit On

''' <summary>
''' Adds and edits the catalog's customers (imageDB.Customer). Picking a customer in the list
''' shows its fields; Save stores them, on a new customer when New was pressed or none is picked.
''' </summary>
Friend Class frmCustomer

    Private CustomerList As DevExpress.Xpo.XPCollection
    Private curCust As imageDB.Customer

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        CustomerList = New DevExpress.Xpo.XPCollection(DP.DPDB.dbSession, GetType(imageDB.Customer))
        ListCustomers()
    End Sub

    Private Sub ListCustomers()
        lstCustomers.Items.Clear()
        For Each cust As imageDB.Customer In CustomerList
            lstCustomers.Items.Add(cust.OrganizationName)
        Next
    End Sub

    Private Sub lstCustomers_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstCustomers.SelectedIndexChanged
        If lstCustomers.SelectedIndex < 0 Then Exit Sub
        curCust = CType(CustomerList.Item(lstCustomers.SelectedIndex), imageDB.Customer)
        With curCust
            txtOrganizationName.Text = .OrganizationName
            txtContactName.Text = .ContactName
            txtAddress1.Text = .StreetAddress1
            txtAddress2.Text = .StreetAddress2
            txtCity.Text = .City
            txtState.Text = .State
            txtCode.Text = .Code
            txtCountry.Text = .Country
            txtPhone.Text = .Telephone
            txtFax.Text = .Fax
            txtNotes.Text = .Notes
        End With
    End Sub

    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        curCust = Nothing
        lstCustomers.SelectedIndex = -1
        For Each ctl As Control In Me.Controls
            If TypeOf ctl Is DevExpress.XtraEditors.TextEdit Then ctl.Text = ""
        Next
        txtOrganizationName.Focus()
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        If Trim(txtOrganizationName.Text) = "" Then
            DevExpress.XtraEditors.XtraMessageBox.Show("Please enter the organization name before saving.")
            Exit Sub
        End If
        Try
            If curCust Is Nothing Then
                curCust = New imageDB.Customer(DP.DPDB.dbSession)
                CustomerList.Add(curCust)
            End If
            With curCust
                .OrganizationName = txtOrganizationName.Text
                .ContactName = txtContactName.Text
                .StreetAddress1 = txtAddress1.Text
                .StreetAddress2 = txtAddress2.Text
                .City = txtCity.Text
                .State = txtState.Text
                .Code = txtCode.Text
                .Country = txtCountry.Text
                .Telephone = txtPhone.Text
                .Fax = txtFax.Text
                .Notes = txtNotes.Text
                .Save()
            End With
            ' The list is refilled so a new or renamed customer shows; the saved one stays picked.
            Dim iIndex As Integer = lstCustomers.SelectedIndex
            ListCustomers()
            lstCustomers.SelectedIndex = If(iIndex < 0, lstCustomers.Items.Count - 1, iIndex)
        Catch ex As Exception
            DP.dpEx(ex, "Failed to save customer", True)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
