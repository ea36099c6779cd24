' Records one event against every image in Images, for a customer picked from a lookup of all
' Customer records. Images must be assigned before init runs and before Create is clicked, because
' init binds the list to it and btnCreate iterates it. Picking an organization sets curCust, which
' btnCreate then passes with each image.
Option Strict On
Partial Friend Class frmEvent
    Inherits DevExpress.XtraEditors.XtraForm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        pEvent = New imageDB.DPEvent(DP.DPDB.dbSession)
        Me.txtEventName.DataBindings.Add("Text", pEvent, "EventName")
        Me.txtEventDescription.DataBindings.Add("Text", pEvent, "EventDescription")
    End Sub

    Private pEvent As imageDB.DPEvent
    Private CustomerList As DevExpress.Xpo.XPCollection
    Private curCust As imageDB.Customer
    Friend Images As DP.dpImages

    Friend Sub init()
        Me.lstImages.DataSource = Me.Images
        Me.lstImages.DisplayMember = "sTitle"

        ' Loads every Customer object; the lookup shows only the two listed properties.
        Me.CustomerList = New DevExpress.Xpo.XPCollection(GetType(DigitalPro.imageDB.Customer))
        Me.CustomerList.DisplayableProperties = "OrganizationName;ContactName"
        Me.lookOrganizationDB.Properties.DataSource = Me.CustomerList
        Me.lookOrganizationDB.Properties.DisplayMember = "OrganizationName"
        ' Value and display member are both the organization name, so EditValue is the name string
        ' used to find the customer row.
        Me.lookOrganizationDB.Properties.ValueMember = "OrganizationName"

        Me.lookOrganizationDB.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("OrganizationName", 25, "Organization Name"))
        Me.lookOrganizationDB.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("ContactName", 35, "Contact Name"))

        Me.dateEvent.Value = Now
    End Sub

    Private Sub btnCreate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreate.Click
        ' Record the parameters
        Dim CurImage As clImage
        For Each CurImage In Images
            ' Only the exact text "Sale" records a sale with value and rights; any other type
            ' records a plain event.
            If cmbEventType.Text = "Sale" Then
                ' Val reads the leading number and gives 0 for empty or non-numeric text, so "150
                ' USD" becomes 150. CInt rounds the result, so "12.7" becomes 13.
                CurImage.RecordSale(Me.curCust, Me.txtEventName.Text, Me.txtEventDescription.Text, Me.cmbEventType.Text, Me.dateEvent.Value, CInt(Microsoft.VisualBasic.Val(Me.txtValue.Text)), Me.txtRights.Text)
            Else
                ' curCust is Nothing when no organization has been picked.
                CurImage.RecordEvent(Me.curCust, Me.txtEventName.Text, Me.txtEventDescription.Text, Me.cmbEventType.Text, Me.dateEvent.Value)
            End If
        Next
    End Sub


    Private Sub lookOrganizationDB_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lookOrganizationDB.EditValueChanged
        Dim cbTmp = DirectCast(sender, DevExpress.XtraEditors.LookUpEdit)
        ' The picked organization's customer is the one btnCreate records with.
        curCust = TryCast(cbTmp.Properties.GetDataSourceRowByDisplayValue(cbTmp.EditValue), imageDB.Customer)
    End Sub

    Private Sub btnCustomer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCustomer.Click
        Try
            Using dlg As New frmCustomer
                dlg.ShowDialog()
            End Using
            ' Reloads so a customer added in the dialog appears in the lookup.
            Me.CustomerList.Reload()
        Catch ex As Exception
            DP.dpEx(ex, "Error in new customer dialog", True)
        End Try
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        dpUtil.dpHelp.ShowTopic(Me, "Event Logs")

    End Sub
End Class
