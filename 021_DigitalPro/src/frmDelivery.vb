' Records a delivery of a set of images to a customer in the database, then hands the memo
' template, the customer and the images to a Word memo generator. init must run before the form is
' shown: it picks the images, resolves the memo template, restores the memo field checkboxes,
' loads the customer lookup and creates a Delivery bound to the name and description boxes.
' Choosing an organization in the lookup points curCustomer at that record and rebinds the edit
' boxes through custBind. The New, Delete and Save buttons save or swap curCustomer, clearing
' bindings before rebinding. OK writes the delivery and its events; Cancel only hides the form.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class frmDelivery
	Inherits DevExpress.XtraEditors.XtraForm
    ''' <summary>
    ''' Starts as an unsaved new Customer in the shared session, so it is not Nothing before a
    ''' lookup choice; later replaced by the lookup selection or by New and Delete.
    ''' </summary>
    Dim curCustomer As New imageDB.Customer(DP.DPDB.dbSession)
    ''' <summary>
    ''' Stays Nothing until init creates it; btnOkay_Click relies on that.
    ''' </summary>
    Dim curDelivery As imageDB.Delivery
    ''' <summary>
    ''' Built in deliveryLoadBuyerList; CustomerCollection is the lookup's data source, and the
    ''' Delete and Save handlers add to, remove from or reload it.
    ''' </summary>
    Dim CustomerCollection, ImageList As DevExpress.Xpo.XPCollection
	''' <summary>
	''' Filled in init from the main image browser, so it holds the selection as it was when init
	''' ran.
	''' </summary>
	Dim ourImages As New DP.dpImages
	Dim pbEdited As Boolean
	
	''' <summary>
	''' Hides instead of closing, so the form and its objects stay in memory; nothing is saved here.
	''' </summary>
	Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
		Me.Hide()
	End Sub
	
	''' <summary>
	''' Removes the customer from the database and from the lookup source, then starts a fresh
	''' unsaved customer; edit-box bindings are left as they are.
	''' </summary>
	Private Sub btnDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        If curCustomer Is Nothing = True Then Exit Sub
		
        curCustomer.Delete()
        curCustomer.Save()
        CustomerCollection.Remove(curCustomer)
        curCustomer = New imageDB.Customer(DP.DPDB.dbSession)
	End Sub
	
	''' <summary>
	''' Writes only when an organization is chosen, and creates events only when the delivery name
	''' is also filled in; the memo is generated and the form hidden even when that check fails or
	''' saving throws.
	''' </summary>
	Private Sub btnOkay_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOkay.Click
        Dim sMemoFile As String
        Dim ourEvent As imageDB.DPEvent = Nothing
        Dim cImage As clImage

        ' A missing template file becomes an empty string before it is passed to officeWordDoc.
        If System.IO.File.Exists(lblMemoLocation.Text) Then
            sMemoFile = lblMemoLocation.Text
        Else
            sMemoFile = ""
        End If

        Try
            If lookOrganizationDB.Text <> "" Then
                If txtDeliveryNameDB.Text <> "" Then
                    ' Both objects are re-obtained through DP.DPDB.ThreadSafe before they are
                    ' changed, as the in-loop comments do for cross-thread use.
                    curDelivery = DP.DPDB.ThreadSafe(curDelivery, False)
                    curCustomer = DP.DPDB.ThreadSafe(curCustomer, False)
                    curDelivery.EventListDate = Now
                    curDelivery.EventListName = lookOrganizationDB.Text
                    ' Counts every image in ourImages, including any whose event setup fails
                    ' below.
                    curDelivery.ImageCount = ourImages.Count

                    For Each cImage In ourImages
                        ' Loads the image's metadata so that cImage.Meta can be read below.
                        cImage.MetaLoad(DP.DPDB.dbSession, False, True, False, False)
                        Try
                            ' One event per image, all named from the delivery name box; for
                            ' example, 3 images give 3 "Delivery" events, each linked to the same
                            ' customer and delivery.
                            ourEvent = New imageDB.DPEvent(DP.DPDB.dbSession, txtDeliveryNameDB.Text)
                            ourEvent.EventType = "Delivery"
                            'reassign incase object is being used from different thread
                            ourEvent.CustomerData = DP.DPDB.ThreadSafe(curCustomer, False)

                            ' Runs once per image, before the event is linked to the delivery.
                            curDelivery.Save() 'new delivery must be saved because it is of a new type...a customer delivery

                            'reassign incase object is being used from different thread
                            ourEvent.InEventList = DP.DPDB.ThreadSafe(curDelivery, False)

                            ourEvent.EventDate = Now
                            ' Points the event at the source image when the metadata has an
                            ' OriginalImage, otherwise at the metadata itself.
                            If cImage.Meta.OriginalImage Is Nothing Then
                                ourEvent.ImageUsed = cImage.Meta
                            Else
                                ourEvent.ImageUsed = cImage.Meta.OriginalImage
                            End If
                        Catch ex As Exception

                        End Try


                        ' Runs whether or not the inner Try finished, so the event is saved with
                        ' whatever fields were set before an exception.
                        ourEvent.Save()
                        ' Adding to the customer's Events makes the event appear in the Delivery
                        ' Log tab grid.
                        curDelivery.Events.Add(ourEvent)
                        curCustomer.Events.Add(ourEvent)
                    Next

                    ' Saved once more after the loop so the collected events are stored.
                    curDelivery.Save()
                End If

                curCustomer.Save() 'always save the customer info in case it was edited
            End If
        Catch ex As Exception
            ' Reports the error; execution then carries on to the memo call.
            DP.dpEx(ex, "Error Saving Delivery Information", True)
        End Try
        'we are done here and ready to make some delivery memos.
        dpOffice.officeWordDoc(sMemoFile, curCustomer, ourImages)

        ' Reached after the memo call, whatever the outcome of saving.
        Me.Hide()
	End Sub
	
	''' <summary>
	''' Sets up the customer lookup. Display and value member are both OrganizationName, so the
	''' lookup's EditValue is the name text, and two customers with the same name cannot be told
	''' apart by value.
	''' </summary>
	Private Function deliveryLoadBuyerList() As Integer
		
        ImageList = New DevExpress.Xpo.XPCollection(GetType(imageDB.ImageMetaData))
        ImageList.DisplayableProperties = "FileTitle;FullPath"

        CustomerCollection = New DevExpress.Xpo.XPCollection(GetType(imageDB.Customer))
        ' Limits the properties exposed by the collection to the listed customer fields.
        CustomerCollection.DisplayableProperties = "OrganizationName;ContactName;StreetAddress1;City;State;Telephone;Fax;Code;Country;Notes"

        lookOrganizationDB.Properties.DataSource = CustomerCollection
        lookOrganizationDB.Properties.DisplayMember = "OrganizationName"
        lookOrganizationDB.Properties.ValueMember = "OrganizationName"

        ' Only organization and contact name are shown as columns in the drop-down, with width
        ' hints 25 and 35.
        lookOrganizationDB.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("OrganizationName", 25, "Organization Name"))
        lookOrganizationDB.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("ContactName", 35, "Contact Name"))
		
	End Function
	
	''' <summary>
	''' chkFields is a control array; the index picks the setting key under "DeliveryMemo" and the
	''' state is stored as "1" or "0". For example, checking box 3 writes ImageCaption = "1". init
	''' restores only indexes 0 to 3.
	''' </summary>
	Private Sub chkFields_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkFields.CheckStateChanged
		Dim Index As Short = chkFields.GetIndex(eventSender)
		Select Case Index
			Case 0 'Sequence Number
                ' Any non-zero CheckState counts as on, so Indeterminate is stored as "1".
                If chkFields(Index).CheckState <> 0 Then
                    DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "DeliveryMemo", "SequenceNumber", "1")
                Else
                    DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "DeliveryMemo", "SequenceNumber", "0")
                End If
			Case 1 'Image Name
                If chkFields(Index).CheckState <> 0 Then
                    DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "DeliveryMemo", "ImageName", "1")
                Else
                    DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "DeliveryMemo", "ImageName", "0")
                End If
			Case 2 'Image Description
                If chkFields(Index).CheckState <> 0 Then
                    DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "DeliveryMemo", "ImageDescription", "1")
                Else
                    DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "DeliveryMemo", "ImageDescription", "0")
                End If
			Case 3 'Image Caption
                If chkFields(Index).CheckState <> 0 Then
                    DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "DeliveryMemo", "ImageCaption", "1")
                Else
                    DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "DeliveryMemo", "ImageCaption", "0")
                End If
			Case 4 'Image Credit
                If chkFields(Index).CheckState <> 0 Then
                    DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "DeliveryMemo", "ImageCredit", "1")
                Else
                    DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "DeliveryMemo", "ImageCredit", "0")
                End If
			Case 5 'image copyright
                If chkFields(Index).CheckState <> 0 Then
                    DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "DeliveryMemo", "ImageCopyright", "1")
                Else
                    DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "DeliveryMemo", "ImageCopyright", "0")
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Shows the submission button only when DP.dpIsTEST() is true.
    ''' </summary>
    Private Sub frmDelivery_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' The submission button is shown only when DP.dpIsTEST() returns True.
        If DP.dpIsTEST() Then
            btnSubmission.Visible = True
        Else
            btnSubmission.Visible = False

        End If
    End Sub

    ''' <summary>
    ''' Prepares the form for a new delivery; call it before showing the form. Each call replaces
    ''' curDelivery with a new unsaved Delivery.
    ''' </summary>
    Friend Sub init()
        Dim iNumbers As Integer
        Dim sMemoFile, sDefaultMemoFile As String

        resCode.fMain.pubImages.GetSelected(ourImages, False)

        ' With nothing selected, ourImages becomes the main image collection itself rather than a
        ' copy.
        If ourImages.Count <= 0 Then ourImages = resCode.fMain.pubImages.ImgCollection

        sDefaultMemoFile = DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "DeliveryMemo", "MemoLocation", "")
        ' The saved path is used only if the file still exists; otherwise the default is
        ' <sTemplateDir>\memos\delivery.doc, e.g. "C:\T" gives "C:\T\memos\delivery.doc".
        If System.IO.File.Exists(sDefaultMemoFile) Then
            sMemoFile = sDefaultMemoFile
        Else
            sMemoFile = System.IO.Path.Combine(System.IO.Path.Combine(DP.dpAppSettings.sTemplateDir, "memos"), "delivery.doc")
        End If
        lblMemoLocation.Text = sMemoFile


        ' Val turns a non-numeric setting into 0 (unchecked). Defaults: SequenceNumber off,
        ' ImageName on, ImageDescription on, ImageCaption off.
        iNumbers = Val(DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "DeliveryMemo", "SequenceNumber", "0"))

        If iNumbers <> 0 Then
            ' Setting CheckState raises chkFields_CheckStateChanged, which writes the same value
            ' back to the settings.
            chkFields.Item(0).CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkFields.Item(0).CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        iNumbers = Val(DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "DeliveryMemo", "ImageName", "1"))

        If iNumbers <> 0 Then
            chkFields.Item(1).CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkFields.Item(1).CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        iNumbers = Val(DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "DeliveryMemo", "ImageDescription", "1"))

        If iNumbers <> 0 Then
            chkFields.Item(2).CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkFields.Item(2).CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        iNumbers = Val(DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "DeliveryMemo", "ImageCaption", "0"))

        If iNumbers <> 0 Then
            chkFields.Item(3).CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkFields.Item(3).CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
     
        'load buyer list
        deliveryLoadBuyerList()
        ' The new delivery is not saved until OK is pressed.
        curDelivery = New imageDB.Delivery(DP.DPDB.dbSession)

        curDelivery.DeliveryName = "Delivery for: " & DP.SPLicense.UserName
        curDelivery.DeliveryDescription = ""
        ' Typing in the boxes updates the delivery's properties; btnOkay_Click still reads the
        ' name box text directly.
        txtDeliveryNameDB.DataBindings.Add("Text", curDelivery, "DeliveryName")
        txtDeliveryDescriptionDB.DataBindings.Add("Text", curDelivery, "DeliveryDescription")
    End Sub

    ''' <summary>
    ''' Marks that customer address text was changed.
    ''' </summary>
    Private Sub txtAddress1_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        pbEdited = True
    End Sub

    Private Sub txtAddress2_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        pbEdited = True
    End Sub

    Private Sub txtCity_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        pbEdited = True
    End Sub

    Private Sub txtStateAndCode_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        pbEdited = True
    End Sub

    ''' <summary>
    ''' Passes a relative template path and no customer to officeSubmission.
    ''' </summary>
    Private Sub btnSubmission_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSubmission.Click
        Dim sTemplate As String = "memos\submission.doc"
        Dim cus As imageDB.Customer = Nothing
        dpOffice.officeSubmission(sTemplate, cus)
    End Sub

    Private Sub btnClientHistory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)


    End Sub

    ''' <summary>
    ''' Each grid gets data only while its own tab is selected and is cleared on any other tab; the
    ''' two Select blocks are independent.
    ''' </summary>
    Private Sub tabClient_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabClient.SelectedIndexChanged
        Dim s As String = tabClient.SelectedTab.Text
        Select Case tabClient.SelectedTab.Text
            Case "Delivery Log"
                If Not curCustomer Is Nothing Then
                    ' Restricts the grid to event name, date and description.
                    curCustomer.Events.DisplayableProperties = "EventName;EventDate;EventDescription"
                    gridDeliveriesControl.DataSource = curCustomer.Events
                End If
            Case Else
                gridDeliveriesControl.DataSource = Nothing
        End Select
        Select Case tabClient.SelectedTab.Text
            Case "Sales"
                If Not curCustomer Is Nothing Then
                    curCustomer.Sales.DisplayableProperties = "EventName;EventDate;Value"
                    gridSalesControl.DataSource = curCustomer.Sales
                End If
            Case Else
                gridSalesControl.DataSource = Nothing
        End Select
    End Sub

    Private Sub lookOrganizationDB_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lookOrganizationDB.EditValueChanged

    End Sub

    ''' <summary>
    ''' Refuses to save while the name is still "(new customer)"; otherwise saves, adds the customer
    ''' to the lookup source and starts a fresh unsaved customer.
    ''' </summary>
    Private Sub btnSaveOrg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If curCustomer.OrganizationName = "(new customer)" Then
            DevExpress.XtraEditors.XtraMessageBox.Show("Please change customer name before saving")
        Else
            curCustomer.Save()
            CustomerCollection.Add(curCustomer)

            curCustomer = New imageDB.Customer(DP.DPDB.dbSession)
        End If
    End Sub

    Private Sub cmbOrganizationDB_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)


    End Sub

    ''' <summary>
    ''' Lets the user pick a memo template and stores it for later init calls.
    ''' </summary>
    Private Sub btnMemoLocation_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnMemoLocation.Click
        Dim newShow As New OpenFileDialog


        ' Any error in the dialog steps is ignored and the next line runs.
        On Error Resume Next

        ' Prefills the dialog only when the current path exists; the Boolean is compared with 0
        ' under Option Strict Off.
        If System.IO.File.Exists(lblMemoLocation.Text) <> 0 Then newShow.FileName = Me.lblMemoLocation.Text
        newShow.Filter = "Word Documents (*.doc)|*.doc|All Files (*.*)|*.*"
        newShow.FilterIndex = 0
        newShow.ShowDialog()

        If newShow.FileName <> "" Then
            lblMemoLocation.Text = newShow.FileName
            ' Persisted under "MemoLocation", which init reads and uses if the file exists.
            DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "DeliveryMemo", "MemoLocation", newShow.FileName)
        End If
    End Sub

    ''' <summary>
    ''' EditValue is the organization name (ValueMember), and it is looked up as a display value
    ''' because both members are the same property.
    ''' </summary>
    Private Sub lookOrganizationDB_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lookOrganizationDB.EditValueChanged
        Try
            'set curCustomer to lookup value selected
            With CType(sender, DevExpress.XtraEditors.LookUpEdit)
                Dim ourCustomer As imageDB.Customer = .Properties.GetDataSourceRowByDisplayValue(.EditValue)

                ' Clearing before adding matters: WinForms throws if a second binding is added for
                ' the same control property. Bindings are always cleared, so a value with no
                ' matching row leaves the boxes unbound and curCustomer unchanged.
                custBind(False) 'clear old bindings

                If Not ourCustomer Is Nothing Then
                    curCustomer = ourCustomer
                    'bind all fields to new customer
                    custBind(True)
                End If

            End With
        Catch ex As Exception
            DP.dpEx(ex, "Unable to bind Edit fields to new customer", True)
        End Try
    End Sub

    Private Sub lookOrganizationDB_ProcessNewValue(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.ProcessNewValueEventArgs) Handles lookOrganizationDB.ProcessNewValue
        ' Only shows the typed text; no customer is created here.
        DevExpress.XtraEditors.XtraMessageBox.Show("Got new value: " & e.DisplayValue.ToString)
    End Sub

    ''' <summary>
    ''' With False, removes the bindings from the eleven customer edit boxes; with True, binds each
    ''' box's Text to a property of curCustomer. Callers clear before binding so no box gets two
    ''' Text bindings. Failures are reported through dpEx.
    ''' </summary>
    Private Function custBind(ByVal bBind As Boolean) As Boolean
        Try
            If bBind = False Then
                'clear all the data bindings
                txtOrganizationNameDB.DataBindings.Clear()
                txtContactNameDB.DataBindings.Clear()
                txtAddress1DB.DataBindings.Clear()
                txtAddress2DB.DataBindings.Clear()
                txtCityDB.DataBindings.Clear()
                txtStateDB.DataBindings.Clear()
                txtCodeDB.DataBindings.Clear()
                txtCountryDB.DataBindings.Clear()
                txtPhoneDB.DataBindings.Clear()
                txtFaxDB.DataBindings.Clear()
                txtNotesDB.DataBindings.Clear()
            Else
                txtOrganizationNameDB.DataBindings.Add("Text", curCustomer, "OrganizationName")
                txtContactNameDB.DataBindings.Add("Text", curCustomer, "ContactName")
                txtAddress1DB.DataBindings.Add("Text", curCustomer, "StreetAddress1")
                txtAddress2DB.DataBindings.Add("Text", curCustomer, "StreetAddress2")
                txtCityDB.DataBindings.Add("Text", curCustomer, "City")
                txtStateDB.DataBindings.Add("Text", curCustomer, "State")
                txtCodeDB.DataBindings.Add("Text", curCustomer, "Code")
                txtCountryDB.DataBindings.Add("Text", curCustomer, "Country")
                txtPhoneDB.DataBindings.Add("Text", curCustomer, "Telephone")
                txtFaxDB.DataBindings.Add("Text", curCustomer, "Fax")
                txtNotesDB.DataBindings.Add("Text", curCustomer, "Notes")
            End If
        Catch ex As Exception
            DP.dpEx(ex, "Loading old Customer info into the editor.", True)
            Return False

        End Try
    End Function

    ''' <summary>
    ''' Saves the current customer first so its edits are kept, then unbinds, replaces it with a
    ''' blank customer and binds the boxes to it.
    ''' </summary>
    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        curCustomer.Save()

        custBind(False)

        curCustomer = New imageDB.Customer(DP.DPDB.dbSession)

        custBind(True)
    End Sub

    ''' <summary>
    ''' Unbinds first so the boxes stop writing to the customer being deleted, then deletes it,
    ''' removes it from the lookup source and binds a blank customer.
    ''' </summary>
    Private Sub btnDelete_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        custBind(False)

        curCustomer.Delete()
        curCustomer.Save()
        CustomerCollection.Remove(curCustomer)
        curCustomer = New imageDB.Customer(DP.DPDB.dbSession)

        custBind(True)
    End Sub

    ''' <summary>
    ''' Reloading the collection makes new or renamed organizations show in the lookup.
    ''' </summary>
    Private Sub btnSaveOrg_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveOrg.Click
        curCustomer.Save()
        CustomerCollection.Reload()
        lookOrganizationDB.Refresh()
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        ' Opens the "Delivery Memo" help topic with this form as the owner.
        dpUtil.dpHelp.ShowTopic(Me, "Delivery Memo")
    End Sub
End Class
