' Shows one image's IPTC metadata in the editor's controls, copies the user's edits back into the
' shared newEstruct object, and turns the keyword and category list boxes back into metadata
' collections. SetUserInterfaceIPTC binds the controls and sets the priority, rating and date
' editors. The change handlers do nothing until bInit is set, and they raise bEdited through
' InitOkay. The in-place editor, txtEdit, opens with EditControl and closes with UneditControl,
' and ctlEdited holds the control being edited. GetImageInfo closes any open in-place edit before
' it rebuilds the collections, so text still being typed is included in the result.
Imports DigitalPro.dpDateTime
Imports DigitalPro.imageDB.dbUtilities
Imports DevExpress.Xpo
Imports DigitalPro.imageDB

Partial Public Class ctlIPTCEditor
    Inherits DevExpress.XtraEditors.XtraUserControl

    ''' <summary>
    ''' The parameter newEstruct hides the class field of the same name, so this method binds
    ''' whatever object the caller passes. Each BindControl call can receive Nothing; only the
    ''' priority, rating and date steps check for it.
    ''' </summary>
    Private Sub SetUserInterfaceIPTC(ByVal newEstruct As imageDB.ImageMetaData, ByVal bBatch As Boolean)
        Dim sDate As Date
        Try
            BindControl(txtIPTCCaption, "Text", newEstruct, "IPTC.Caption")
            BindControl(lblIPTCObjectName, "Text", newEstruct, "IPTC.Object_Name")
            BindControl(lblIPTCPriority, "Text", newEstruct, "IPTC.Urgency")
            BindControl(lblIPTCSpecialInstructions, "Text", newEstruct, "IPTC.Special_Instructions")
            If Not newEstruct Is Nothing AndAlso newEstruct.IPTC.Urgency <> "" Then
                Try
                    ' Urgency is shifted up by one to give the combo index, so "0" selects item 1
                    ' and "8" selects item 9. Val of text that is not a number gives 0, so it also
                    ' selects item 1. If the index is out of range, the assignment throws and the
                    ' Catch falls back to item 0.
                    cmbPriority.SelectedIndex = Val(newEstruct.IPTC.Urgency) + 1
                Catch ex As Exception
                    cmbPriority.SelectedIndex = 0
                End Try
            ElseIf cmbPriority.Items.Count > 0 Then
                cmbPriority.SelectedIndex = 0
            End If

            Try
                If Not newEstruct Is Nothing Then
                    Select Case newEstruct.Rating
                        ' Only ratings 0 to 5 that the combo has an item for are applied. Any
                        ' other rating leaves the current selection as it is.
                        Case 0, 1, 2, 3, 4, 5 : If newEstruct.Rating < cmbRating.Items.Count Then cmbRating.SelectedIndex = newEstruct.Rating
                    End Select
                End If
            Catch ex As Exception
                dpEx(ex, "Failed to initialize rating combo", False)
            End Try

            ' In batch mode the date editor is left alone, including its visibility. Otherwise the
            ' IPTC creation date and time come first, the EXIF DateTime is used only when there is
            ' no IPTC date, and the editor is hidden when neither is set.
            If bBatch = False AndAlso Not newEstruct Is Nothing Then
                If newEstruct.IPTC.Creation_Date <> "" Then
                    sDate = dpMakeDateFromIPTC(newEstruct.IPTC.Creation_Date, newEstruct.IPTC.Creation_Time)
                    ctlIPTCDateTime.DateTime = sDate
                    ctlIPTCDateTime.Visible = True
                ElseIf newEstruct.HasEXIF AndAlso newEstruct.EXIF.DateTime <> "" Then
                    ctlIPTCDateTime.DateTime = dpMakeDate(newEstruct.EXIF.DateTime, Date.MinValue, Nothing)
                    ctlIPTCDateTime.Visible = True
                Else
                    ctlIPTCDateTime.Visible = False
                End If
            End If
            BindControl(lblIPTCCategory, "Text", newEstruct, "IPTC.Category")
            BindControl(lblIPTCByline, "Text", newEstruct, "IPTC.Byline")
            BindControl(lblIPTCByTitle, "Text", newEstruct, "IPTC.ByTitle")
            BindControl(lblIPTCCity, "Text", newEstruct, "IPTC.City")
            BindControl(lblIPTCState, "Text", newEstruct, "IPTC.State")
            BindControl(lblIPTCCountry0, "Text", newEstruct, "IPTC.Country_0")
            BindControl(lblIPTCCountry1, "Text", newEstruct, "IPTC.Country_1")
            BindControl(lblIPTCTransRef, "Text", newEstruct, "IPTC.Transref")
            BindControl(lblIPTCHeadline, "Text", newEstruct, "IPTC.Headline")
            BindControl(lblIPTCSource, "Text", newEstruct, "IPTC.Source")
            BindControl(lblIPTCCredit, "Text", newEstruct, "IPTC.Credit")
            BindControl(lblIPTCCaptionWriter, "Text", newEstruct, "IPTC.Caption_Writer")
            BindControl(lblIPTCCopyright, "Text", newEstruct, "IPTC.Copyright")
        Catch ex As Exception
            dpEx(ex, "Failed to set IPTC data", False)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the class field newEstruct, not a parameter. Both lists are cleared first, so calling
    ''' this again does not add the same entries twice.
    ''' </summary>
    Private Sub PopulateListsFromMeta()
        lstIPTCCategories.Items.Clear()
        lstIPTCKeywords.Items.Clear()
        Try
            If Not newEstruct Is Nothing AndAlso newEstruct.Categories.Count > 0 Then
                For Each cCat As imageDB.Category In newEstruct.Categories
                    ' Categories with an empty IPTC path are skipped, so only IPTC categories
                    ' appear in the list. Keywords below are added without this check.
                    If Not cCat.IPTCCategoryPath Is Nothing AndAlso cCat.IPTCCategoryPath <> "" Then
                        lstIPTCCategories.Items.Add(cCat.IPTCCategoryPath)
                    End If
                Next
            End If
            If Not newEstruct Is Nothing AndAlso newEstruct.Keywords.Count > 0 Then
                For Each cKW As imageDB.Keyword In newEstruct.Keywords
                    lstIPTCKeywords.Items.Add(cKW.KeywordName)
                Next
            End If
        Catch ex As Exception
            dpEx(ex, "Failed displaying keywords", False)
        End Try
    End Sub

    ''' <summary>
    ''' Only the keyword and category flags and fileCode.bEdit are reset here; bEdited keeps its
    ''' value.
    ''' </summary>
    Friend Sub ClearEditFlags()
        bEditedKeywords = False : bEditedCategories = False
        fileCode.bEdit = False
    End Sub

    ''' <summary>
    ''' Rebuilds the metadata collections from the list boxes, so the list boxes become the source
    ''' of truth. It runs on every GetImageInfo call, even when nothing was edited.
    ''' </summary>
    Private Sub LoadCollectionsFromUI()
        Dim ii As Integer
        ' Removing from the end backwards keeps the lower indices valid while items are taken out.
        ' Every keyword is removed.
        For ii = newEstruct.Keywords.Count - 1 To 0 Step -1
            newEstruct.Keywords.Remove(newEstruct.Keywords.Object(ii))
        Next ii

        For ii = 0 To lstIPTCKeywords.Items.Count - 1
            newEstruct.AddKeywordByName(Trim$(DP.GetItemString(lstIPTCKeywords, ii)), Trim$(DP.GetItemString(lstIPTCKeywords, ii)), False, False)
        Next ii

        ' Only IPTC categories are removed; all other categories stay on the image.
        For ii = newEstruct.Categories.Count - 1 To 0 Step -1
            If DirectCast(newEstruct.Categories.Object(ii), imageDB.Category).IsIPTC Then newEstruct.Categories.Remove(newEstruct.Categories.Object(ii))
        Next ii

        For ii = 0 To lstIPTCCategories.Items.Count - 1
            ' Each entry is trimmed and also stored under the IPTC\ path. For example, " Sports "
            ' becomes the name "Sports" with the path "IPTC\Sports".
            newEstruct.AddCategoryByName(Trim$(DP.GetItemString(lstIPTCCategories, ii)), "IPTC\" & Trim$(DP.GetItemString(lstIPTCCategories, ii)), False, False)
        Next ii

    End Sub

    ''' <summary>
    ''' Returns bEdited after folding in the keyword and category flags. The collections are rebuilt
    ''' whatever the result.
    ''' </summary>
    Function GetImageInfo(Optional ByVal Unbind As Boolean = False) As Boolean
        ' Closing the open in-place edit first commits its text before the collections and flags
        ' are read.
        If bEditing Then UneditControl(ctlEdited, txtEdit) : bEditing = False

        If bEditedKeywords OrElse bEditedCategories Then bEdited = True
        LoadCollectionsFromUI()

        If Unbind Then
            ' Only the control's direct children lose their bindings. Controls nested inside
            ' containers keep them.
            For Each c As Control In Me.Controls
                c.DataBindings.Clear()
            Next c
        End If


        If bEdited Then Return True
        Return False
    End Function

    Private Sub lblIPTCPriority_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCPriority.Click
        ' Clicking the priority label only calls DP.dpUpgrade with "EDIT CONTROL".
        DP.dpUpgrade("EDIT CONTROL")
    End Sub
    Private Sub lblIPTCSource_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCSource.TextChanged
        ' Pattern shared by the combo TextChanged handlers: when an item is selected, nothing
        ' happens here. Typed text is trimmed and copied into the IPTC field only when
        ' SetIPTCOnType is set, and InitOkay on the sender decides whether the change counts as an
        ' edit.
        If bInit = False Then Exit Sub
        If lblIPTCSource.SelectedIndex >= 0 Then ' Add and Delete are done at the control level
        Else
            If SetIPTCOnType Then newEstruct.IPTC.Source = Trim(lblIPTCSource.Text)
            If InitOkay(eventSender) Then bEdited = True
        End If
    End Sub
    Private Sub lblIPTCSource_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCSource.SelectedIndexChanged
        If bInit = False Then Exit Sub
        ' Picking a list item opens the in-place editor seeded with the field's current IPTC
        ' value.
        EditControl(lblIPTCSource, newEstruct.IPTC.Source)
    End Sub
    Private Sub lblIPTCSpecialInstructions_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCSpecialInstructions.TextChanged
        If bInit = False Then Exit Sub
        If lblIPTCSpecialInstructions.SelectedIndex >= 0 Then ' Add and Delete are done at the control level
        Else
            If SetIPTCOnType Then newEstruct.IPTC.Special_Instructions = Trim(lblIPTCSpecialInstructions.Text)
            If InitOkay(eventSender) Then bEdited = True
        End If
    End Sub

    Private Sub lblIPTCSpecialInstructions_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCSpecialInstructions.SelectedIndexChanged
        If bInit = False Then Exit Sub
        EditControl(lblIPTCSpecialInstructions, newEstruct.IPTC.Special_Instructions)
    End Sub
    Private Sub lblIPTCState_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCState.TextChanged
        If bInit = False Then Exit Sub
        If lblIPTCState.SelectedIndex >= 0 Then ' Add and Delete are done at the control level
        Else
            If SetIPTCOnType Then newEstruct.IPTC.State = Trim(lblIPTCState.Text)
            If InitOkay(eventSender) Then bEdited = True
        End If
    End Sub

    Private Sub lblIPTCState_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCState.SelectedIndexChanged
        If bInit = False Then Exit Sub
        EditControl(lblIPTCState, newEstruct.IPTC.State)
    End Sub
    Private Sub lblIPTCSuppCategories_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCSuppCategories.TextChanged
        If bInit = False Then Exit Sub
        If lblIPTCSuppCategories.SelectedIndex >= 0 Then ' Add and Delete are done at the control level
        Else
            ' Supplemental categories are never written to the metadata here; typing only marks
            ' the image as edited.
            If InitOkay(eventSender) Then bEdited = True
        End If
    End Sub

    Private Sub lblIPTCSuppCategories_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCSuppCategories.SelectedIndexChanged
    End Sub
    Private Sub lblIPTCTransRef_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCTransRef.TextChanged
        If bInit = False Then Exit Sub
        If lblIPTCTransRef.SelectedIndex >= 0 Then ' Add and Delete are done at the control level
        Else
            If SetIPTCOnType Then newEstruct.IPTC.Transref = Trim(lblIPTCTransRef.Text)
            If InitOkay(eventSender) Then bEdited = True
        End If
    End Sub

    Private Sub lblIPTCTransRef_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCTransRef.SelectedIndexChanged
        If bInit = False Then Exit Sub
        EditControl(lblIPTCTransRef, newEstruct.IPTC.Transref)
    End Sub
    Private Sub txtEdit_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtEdit.Enter
        If bInit = False Then Exit Sub
        ' Selects all of the text on entry, so typing replaces the old value.
        txtEdit.SelectionStart = 0
        txtEdit.SelectionLength = Len(txtEdit.Text)
    End Sub
    ''' <summary>
    ''' Enter, line feed, form feed and Tab commit the edit and move to the next tab stop; Escape
    ''' only closes the editor.
    ''' </summary>
    Private Sub txtEdit_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtEdit.KeyPress
        Dim KeyAscii As Char = eventArgs.KeyChar
        Dim i As Integer
        Dim iNext As Integer
        If bInit = False Then Exit Sub

        ' Char 10 is a line feed, so all four keys take the commit path.
        If KeyAscii = Convert.ToChar(10) OrElse KeyAscii = ControlChars.Cr OrElse KeyAscii = ControlChars.FormFeed OrElse KeyAscii = ControlChars.Tab Then
            If Len(Trim(txtEdit.Text)) = 0 Then
            Else
                Dim sText = txtEdit.Text
            End If

            KeyAscii = Convert.ToChar(0)
            ' The edit is committed before the next control is searched for, so ctlEdited.TabIndex
            ' still refers to the control that was just edited.
            UneditControl(ctlEdited, txtEdit)
            iNext = ctlEdited.TabIndex + 1
            ' Tab index 19 is the last editable stop, so committing there does not move anywhere.
            If ctlEdited.TabIndex = 19 Then
            Else
                For i = 0 To Me.Controls.Count - 1
                    ' Finds the control whose TabIndex is one higher, for example 6 after 5, and
                    ' only below 20. Labels and text boxes reopen the in-place editor on that
                    ' control; any other control just gets the focus.
                    If Me.Controls(i).TabIndex = iNext And Me.Controls(i).TabIndex < 20 Then
                        If TypeOf Me.Controls(i) Is Label Or TypeOf Me.Controls(i) Is TextBox Then
                            EditControl(Me.Controls(i), txtEdit.Text)
                        Else
                            Me.Controls(i).Focus()
                        End If
                        Exit For
                    End If
                Next
            End If

        Else
            If KeyAscii = Convert.ToChar(27) Then
                KeyAscii = Convert.ToChar(0)
                UneditControl(ctlEdited, txtEdit)
            End If
        End If
        ' KeyAscii is a local copy, so clearing it does not change eventArgs.KeyChar. Setting
        ' Handled is what keeps the key out of the text box.
        If KeyAscii = Convert.ToChar(0) Then eventArgs.Handled = True
    End Sub


    Private Sub txtIPTCCaption_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtIPTCCaption.TextChanged
        If bInit = False Then Exit Sub
        ' The caption is copied into the metadata only when SetIPTCOnType is set, but InitOkay is
        ' checked either way.
        If SetIPTCOnType Then newEstruct.IPTC.Caption = Trim(txtIPTCCaption.Text)
        If InitOkay(eventSender) Then bEdited = True
    End Sub
    ''' <summary>
    ''' Fills the creator fields from the licensed user name and from per-user settings stored under
    ''' the "Options" keys. Each value goes to both the control and the matching IPTC or XMP
    ''' property. bEdited is set even when every value is empty.
    ''' </summary>
    Sub SetUserInfo(ByRef bBatch As Boolean)
        Try
            bSettingData = True
            SetControlText(lblIPTCCredit, DP.SPLicense.UserName, newEstruct.IPTC.Credit)
            SetControlText(lblIPTCCopyright, DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Options", "copyright", ""), newEstruct.IPTC.Copyright)
            SetControlText(txtIPTCCreatorCity, DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Options", "city", ""), newEstruct.XMP.CreatorCity)
            SetControlText(txtIPTCCreatorRegion, DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Options", "state", ""), newEstruct.XMP.CreatorRegion)
            SetControlText(txtIPTCCreatorPostalCode, DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Options", "zipcode", ""), newEstruct.XMP.CreatorPostalCode)
            SetControlText(txtIPTCCreatorAddress, DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Options", "street_address", ""), newEstruct.XMP.CreatorAddress)
            SetControlText(txtIPTCCreatorCountry, DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Options", "country", ""), newEstruct.XMP.CreatorCountry)
            SetControlText(lblIPTCByline, DP.SPLicense.UserName, newEstruct.IPTC.Byline)
            SetControlText(lblIPTCByTitle, DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Options", "jobtitle", ""), newEstruct.IPTC.ByTitle)
            SetControlText(txtIPTCCreatorTelephone, DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Options", "creator_work_tel", ""), newEstruct.XMP.CreatorTelWork)
            SetControlText(txtIPTCCreatorURLWork, DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Options", "creator_work_url", ""), newEstruct.XMP.CreatorURLWork)
            SetControlText(txtIPTCCreatorEmailWork, DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Options", "creator_work_email", ""), newEstruct.XMP.CreatorEmailWork)
            bEdited = True
            ' In batch mode the date is not reset from EXIF.
            If Not bBatch Then InitDate(oldEStruct, newEstruct, ctlIPTCDateTime)

        Catch ex As Exception
            dpEx(ex, "Setting User Info", False)
        Finally
            ' The Finally block clears bSettingData even when a step fails.
            bSettingData = False
        End Try
    End Sub

    ''' <summary>
    ''' Takes the date from the old structure's EXIF DateTime, not from its IPTC date. It writes
    ''' that date into newEstruct through IPTCSetDateTime and shows the editor.
    ''' </summary>
    Private Sub InitDate(ByRef oldEStruct As imageDB.ImageMetaStruct, ByRef newEstruct As imageDB.ImageMetaStruct, ByRef ctlDateTimeParam As DevExpress.XtraEditors.DateEdit)
        Dim sDate As Date
        sDate = dpMakeDate(oldEStruct.EXIF.DateTime, Date.MinValue, Nothing)
        IPTCSetDateTime(sDate, newEstruct)
        ctlDateTimeParam.EditValue = sDate
        ctlDateTimeParam.Visible = True

    End Sub
    ''' <summary>
    ''' Sets the text only on the four listed control types; any other control keeps its text.
    ''' </summary>
    Private Sub SetControlText(ByRef cBox As Control, ByRef sText As String, Optional ByRef StoreIn As String = Nothing)
        If TypeOf cBox Is TextBox Then
            cBox.Text = sText
        ElseIf TypeOf cBox Is Label Then
            cBox.Text = sText
        ElseIf TypeOf cBox Is ComboBox Then
            cBox.Text = sText
        ElseIf TypeOf cBox Is DevExpress.XtraEditors.TextEdit Then
            cBox.Text = sText
        End If
        ' StoreIn is passed ByRef, so the assignment goes back to the caller's argument; Visual
        ' Basic also copies a property argument back after the call. The check looks at StoreIn's
        ' current value, so a target that is still Nothing is never filled.
        If Not StoreIn Is Nothing Then StoreIn = sText
    End Sub
    ''' <summary>
    ''' Returns the part of the text before the first "--". For example, "Sports--Soccer" gives
    ''' "Sports" and "--x" gives an empty string. Text without "--" is returned unchanged.
    ''' </summary>
    Private Function termTrim(ByRef sTerm As String) As String
        Dim ii As Integer

        ii = InStr(1, sTerm, "--")
        If ii > 0 Then
            ' InStr counts from 1, so ii - 1 characters end just before the dashes.
            Return Microsoft.VisualBasic.Left(sTerm, ii - 1)
        Else
            Return sTerm
        End If
    End Function

End Class
