' Connects the IPTC and XMP editor controls to the metadata record being edited, and loads an
' image's metadata into them. LoadImageInfo picks or builds the record, fills the controls, lists
' and XMP tree, then clears the edit flags. After that, each combo's TextChanged handler copies
' typed text into newEstruct, while its SelectedIndexChanged handler sends list picks through
' EditControl. EditControl can also grow a combo's list and raise bWriteLists, which WriteLists
' later uses to save the lists. Handlers do nothing until the shared bInit flag is set, and
' GetMetaData hands the edited record back.
Option Strict Off
Option Explicit On

Imports DigitalPro.imageDB
Imports DevExpress.XtraEditors.DXErrorProvider
Imports DevExpress.XtraTreeList.Nodes
Imports CsXmp.Services
Partial Public Class ctlIPTCEditor
    Inherits DevExpress.XtraEditors.XtraUserControl


    ''' <summary>
    ''' Returns newEstruct, the record that the change handlers below write into.
    ''' </summary>
    Friend Function GetMetaData() As DigitalPro.imageDB.ImageMetaStruct
        Return newEstruct
    End Function

    ''' <summary>
    ''' Maps the combo position to an urgency string and mirrors it on the rating combo. Position 0
    ''' clears the urgency and position n stores n - 1. Urgency 1 through 5 then selects rating 5
    ''' down to 1, and any other value selects rating 0. For example, position 3 stores "2" and
    ''' selects rating 4, while position 1 stores "0" and selects rating 0.
    ''' </summary>
    Private Sub cmbPriority_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbPriority.SelectedIndexChanged
        If bInit = False Then Exit Sub

        Try

            Dim sTemp As String
            If cmbPriority.SelectedIndex > 0 Then
                SetControlText(lblIPTCPriority, Trim(Str(cmbPriority.SelectedIndex - 1)), Nothing)
            Else

                SetControlText(lblIPTCPriority, "", Nothing)
            End If
            ' The urgency is read back from the label, so the same trimmed text drives both the
            ' rating and SetUrgency. Val returns 0 for empty text, which falls to the last branch.
            sTemp = Trim(lblIPTCPriority.Text)
            Dim vVal As Double
            vVal = Val(sTemp)
            If vVal = 1 Then
                cmbRating.SelectedIndex = 5
            ElseIf vVal = 2 Then
                cmbRating.SelectedIndex = 4
            ElseIf vVal = 3 Then
                cmbRating.SelectedIndex = 3
            ElseIf vVal = 4 Then
                cmbRating.SelectedIndex = 2
            ElseIf vVal = 5 Then
                cmbRating.SelectedIndex = 1
            Else
                cmbRating.SelectedIndex = 0
            End If
            newEstruct.SetUrgency(sTemp)
            If InitOkay(eventSender) Then bEdited = True
        Catch eX As Exception
            DP.dpEx(eX, "Failed to change priority display", False)
        End Try

    End Sub

    ''' <summary>
    ''' Treats Enter, linefeed and Tab as a move to the next field. It focuses a direct child
    ''' control whose TabIndex is one above this combo's, provided that index is below 20, and marks
    ''' the key handled so the combo does not also act on it.
    ''' </summary>
    Private Sub cmbPriority_KeyPress(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles cmbPriority.KeyPress
        If bInit = False Then Exit Sub
        Dim KeyAscii As Char = eventArgs.KeyChar
        Try
            If KeyAscii = Convert.ToChar(10) Or KeyAscii = ControlChars.Cr Or KeyAscii = vbCrLf Or KeyAscii = ControlChars.Tab Then
                ' Zeroing the key marks it for the Handled test at HandleIt, whether or not a
                ' target control is found.
                KeyAscii = Convert.ToChar(0)
                Dim NewTab As Integer
                NewTab = cmbPriority.TabIndex + 1
                Dim inx As Integer
                For inx = 0 To Me.Controls.Count - 1

                    If Me.Controls.Item(inx).TabIndex = NewTab And Me.Controls.Item(inx).TabIndex < 20 Then
                        Me.Controls.Item(inx).Focus()

                        ' Leaves the loop at the first match, so only one control takes focus.
                        GoTo HandleIt
                    End If
                Next

            End If
HandleIt:
            If KeyAscii = Convert.ToChar(0) Then eventArgs.Handled = True


        Catch ex As Exception
            DP.dpEx(ex, "Failed in Priority Keypress", False)
        End Try

    End Sub
    ''' <summary>
    ''' Typed text, where no list item is selected and SelectedIndex is below 0, is written straight
    ''' into the record only when SetIPTCOnType is on. A list pick is left to the
    ''' SelectedIndexChanged handler, which goes through EditControl. The same pattern repeats for
    ''' each IPTC combo below.
    ''' </summary>
    Private Sub lblIPTCByline_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCByline.TextChanged

        If Not bInit Then Exit Sub

        If lblIPTCByline.SelectedIndex < 0 Then
            If SetIPTCOnType Then newEstruct.IPTC.Byline = Trim(lblIPTCByline.Text)
            If InitOkay(eventSender) Then bEdited = True
        End If

    End Sub


    ''' <summary>
    ''' A pick from the list, including the "...add to list" item, is resolved by EditControl, which
    ''' hands the chosen or added term back through its ByRef argument.
    ''' </summary>
    Private Sub lblIPTCByline_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCByline.SelectedIndexChanged
        If bInit = False Then Exit Sub
        EditControl(lblIPTCByline, newEstruct.IPTC.Byline)

    End Sub

    Private Sub lblIPTCByTitle_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCByTitle.TextChanged
        If Not bInit Then Exit Sub

        If lblIPTCByTitle.SelectedIndex < 0 Then
            If SetIPTCOnType Then newEstruct.IPTC.ByTitle = Trim(lblIPTCByTitle.Text)
            If InitOkay(eventSender) Then bEdited = True
        End If
    End Sub

    Private Sub lblIPTCByTitle_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCByTitle.SelectedIndexChanged
        If bInit = False Then Exit Sub
        EditControl(lblIPTCByTitle, newEstruct.IPTC.ByTitle)

    End Sub
    Private Sub lblIPTCCaptionWriter_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCCaptionWriter.TextChanged
        If Not bInit Then Exit Sub

        If lblIPTCCaptionWriter.SelectedIndex < 0 Then
            If SetIPTCOnType Then newEstruct.IPTC.Caption_Writer = Trim(lblIPTCCaptionWriter.Text)
            If InitOkay(eventSender) Then bEdited = True
        End If
    End Sub

    Private Sub lblIPTCCaptionWriter_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCCaptionWriter.SelectedIndexChanged
        If bInit = False Then Exit Sub
        EditControl(lblIPTCCaptionWriter, newEstruct.IPTC.Caption_Writer)

    End Sub
    Private Sub lblIPTCCity_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCCity.TextChanged
        If Not bInit Then Exit Sub

        If lblIPTCCity.SelectedIndex < 0 Then
            If SetIPTCOnType Then newEstruct.IPTC.City = Trim(lblIPTCCity.Text)
            If InitOkay(eventSender) Then bEdited = True
        End If
    End Sub

    Private Sub lblIPTCCity_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCCity.SelectedIndexChanged
        If bInit = False Then Exit Sub
        EditControl(lblIPTCCity, newEstruct.IPTC.City)

    End Sub
    Private Sub lblIPTCCopyright_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCCopyright.TextChanged
        If Not bInit Then Exit Sub

        If lblIPTCCopyright.SelectedIndex < 0 Then
            If SetIPTCOnType Then newEstruct.IPTC.Copyright = Trim(lblIPTCCopyright.Text)
            If InitOkay(eventSender) Then bEdited = True
        End If
    End Sub


    Private Sub lblIPTCCopyright_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCCopyright.SelectedIndexChanged
        If bInit = False Then Exit Sub
        EditControl(lblIPTCCopyright, newEstruct.IPTC.Copyright)

    End Sub

    ''' <summary>
    ''' Country_0 and Country_1 are fed by separate combos, and WriteLists saves their lists to
    ''' separate files.
    ''' </summary>
    Private Sub lblIPTCCountry0_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCCountry0.TextChanged
        If Not bInit Then Exit Sub

        If lblIPTCCountry0.SelectedIndex < 0 Then
            If SetIPTCOnType Then newEstruct.IPTC.Country_0 = Trim(lblIPTCCountry0.Text)
            If InitOkay(eventSender) Then bEdited = True
        End If
    End Sub

    Private Sub lblIPTCCountry0_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCCountry0.SelectedIndexChanged
        If bInit = False Then Exit Sub
        EditControl(lblIPTCCountry0, newEstruct.IPTC.Country_0)

    End Sub
    Private Sub lblIPTCCountry1_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCCountry1.TextChanged
        If Not bInit Then Exit Sub

        If lblIPTCCountry1.SelectedIndex < 0 Then
            If SetIPTCOnType Then newEstruct.IPTC.Country_1 = Trim(lblIPTCCountry1.Text)
            If InitOkay(eventSender) Then bEdited = True
        End If
    End Sub

    Private Sub lblIPTCCountry1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCCountry1.SelectedIndexChanged
        If bInit = False Then Exit Sub
        EditControl(lblIPTCCountry1, newEstruct.IPTC.Country_1)

    End Sub
    Private Sub lblIPTCCredit_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCCredit.TextChanged
        If Not bInit Then Exit Sub

        If lblIPTCCredit.SelectedIndex < 0 Then
            If SetIPTCOnType Then newEstruct.IPTC.Credit = Trim(lblIPTCCredit.Text)
            If InitOkay(eventSender) Then bEdited = True
        End If
    End Sub

    Private Sub lblIPTCCredit_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCCredit.SelectedIndexChanged
        If bInit = False Then Exit Sub
        EditControl(lblIPTCCredit, newEstruct.IPTC.Credit)

    End Sub

    ''' <summary>
    ''' WriteLists saves this combo's list to both the category file and the supplementary
    ''' categories file.
    ''' </summary>
    Private Sub lblIPTCCategory_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCCategory.TextChanged
        If Not bInit Then Exit Sub

        If lblIPTCCategory.SelectedIndex < 0 Then
            If SetIPTCOnType Then newEstruct.IPTC.Category = Trim(lblIPTCCategory.Text)
            If InitOkay(eventSender) Then bEdited = True
        End If
    End Sub


    Private Sub lblIPTCCategory_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCCategory.SelectedIndexChanged
        If bInit = False Then Exit Sub
        EditControl(lblIPTCCategory, newEstruct.IPTC.Category)

    End Sub
    Private Sub lblIPTCDateTime_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        If Not bInit Then Exit Sub
        If bReadOnly Then Exit Sub

    End Sub

    ''' <summary>
    ''' When DP.IsLiberty is true, WriteLists saves this combo's list under a different file name,
    ''' but typed text still goes to the Headline field.
    ''' </summary>
    Private Sub lblIPTCHeadline_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCHeadline.TextChanged
        If Not bInit Then Exit Sub

        If lblIPTCHeadline.SelectedIndex < 0 Then
            If SetIPTCOnType Then newEstruct.IPTC.Headline = Trim(lblIPTCHeadline.Text)
            If InitOkay(eventSender) Then bEdited = True
        End If
    End Sub

    Private Sub lblIPTCHeadline_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCHeadline.SelectedIndexChanged
        If bInit = False Then Exit Sub
        EditControl(lblIPTCHeadline, newEstruct.IPTC.Headline)

    End Sub

    Private Sub lblIPTCKeywords_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCKeywords.Click
    End Sub
    Private Sub lblIPTCObjectName_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCObjectName.TextChanged
        If Not bInit Then Exit Sub

        If lblIPTCObjectName.SelectedIndex < 0 Then
            If SetIPTCOnType Then newEstruct.IPTC.Object_Name = Trim(lblIPTCObjectName.Text)
            If InitOkay(eventSender) Then bEdited = True
        End If
    End Sub

    Private Sub lblIPTCObjectName_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCObjectName.SelectedIndexChanged
        If bInit = False Then Exit Sub
        EditControl(lblIPTCObjectName, newEstruct.IPTC.Object_Name)

    End Sub

    ''' <summary>
    ''' Resolves a list pick on one of the IPTC combos. Choosing the "...add to list" item turns it
    ''' into a real item. The term comes from sAddTerm if that already holds text, otherwise from
    ''' the combo's typed text, and the "...add to list" item is re-added at the end. Choosing any
    ''' other item copies its trimmed text into the combo and into sAddTerm. Because sAddTerm is
    ''' ByRef, the resulting term is passed back to the caller's argument.
    ''' </summary>
    Public Sub EditControl(ByRef dControl As System.Windows.Forms.ComboBox, ByRef sAddTerm As String)
        If Not bInit Then Exit Sub

        ' cv is Static, so it is shared by calls on this instance. A call that arrives while it is
        ' set returns without editing; one example is the SelectedIndexChanged raised by the
        ' reselection below.
        Static cv As Boolean
        Try
            If cv Then Exit Sub
            cv = True
            ' No item is selected while the user is typing, and the TextChanged handlers deal with
            ' that case.
            If dControl.SelectedIndex < 0 Then Exit Sub

            If TypeOf dControl Is System.Windows.Forms.ComboBox Then
                If CStr(dControl.Items.Item(dControl.SelectedIndex)) = "...add to list" Then
                    If sAddTerm Is Nothing Or sAddTerm = "" Then
                        If dControl.Text <> "" Then
                            sAddTerm = dControl.Text
                        Else
                            DevExpress.XtraEditors.XtraMessageBox.Show("Please enter a term or phrase you want to add to the list.")
                            Exit Sub
                        End If
                    End If
                    Dim iTemp As Integer
                    iTemp = dControl.SelectedIndex
                    ' Overwrites the "...add to list" item in place with the term, then appends a
                    ' new one. With term B, the items A, "...add to list" become A, B, "...add to
                    ' list", and the reselection below keeps index 1, which now shows B.
                    Microsoft.VisualBasic.Compatibility.VB6.SetItemString(dControl, iTemp, sAddTerm)

                    dControl.Items.Add("...add to list")

                    dControl.SelectedIndex = iTemp

                    ' Flags that a list grew, so the next WriteLists call saves the lists.
                    bWriteLists = True
                Else

                    sAddTerm = termTrim(dControl.Items.Item(dControl.SelectedIndex))
                    dControl.Text = sAddTerm
                    bEdited = True
                End If

                Exit Sub
            End If

        Catch ex As Exception

            DP.dpEx(ex, "Failed to set item for IPTC Caption", False)
        Finally
            ' The Finally runs on every exit from the Try, including the early Exit Sub lines. So
            ' any call that passes the bInit check marks the record edited and clears cv.
            bEdited = True
            cv = False
        End Try
    End Sub

    Private Sub UneditControl(ByRef tEditControl As System.Windows.Forms.Control, ByRef dControl As System.Windows.Forms.TextBox)



    End Sub

    ''' <summary>
    ''' Saves each combo's items to its own list file, but only when EditControl has added a term
    ''' since the last save. The category combo is written to two files, and four combos use other
    ''' file names when DP.IsLiberty is true. The flag is cleared afterwards, so a repeat call does
    ''' nothing until another term is added.
    ''' </summary>
    Friend Sub WriteLists()

        If Not bWriteLists Then Exit Sub

        fileCode.fileListWrite("IPTCObjectName.txt", lblIPTCObjectName)
        fileCode.fileListWrite("IPTCCategory.txt", lblIPTCCategory)
        fileCode.fileListWrite("IPTCSuppCategories.txt", lblIPTCCategory)
        fileCode.fileListWrite("IPTCByLine.txt", lblIPTCByline)
        fileCode.fileListWrite("IPTCByTitle.txt", lblIPTCByTitle)
        fileCode.fileListWrite("IPTCCopyright.txt", lblIPTCCopyright)
        fileCode.fileListWrite("IPTCCredit.txt", lblIPTCCredit)
        fileCode.fileListWrite("IPTCCaptWriter.txt", lblIPTCCaptionWriter)
        fileCode.fileListWrite("IPTCCity.txt", lblIPTCCity)
        fileCode.fileListWrite("IPTCState.txt", lblIPTCState)
        fileCode.fileListWrite("IPTCCountry1.txt", lblIPTCCountry1)
        fileCode.fileListWrite("IPTCCountry0.txt", lblIPTCCountry0)
        If DP.IsLiberty() Then
            fileCode.fileListWrite("LibertyPlant.txt", lblIPTCHeadline)
            fileCode.fileListWrite("LibertyFY.txt", lblIPTCSpecialInstructions)
            fileCode.fileListWrite("LibertySecurityLevel.txt", lblIPTCTransRef)
            fileCode.fileListWrite("LibertyZone.txt", lblIPTCSource)
        Else
            fileCode.fileListWrite("IPTCHeadline.txt", lblIPTCHeadline)
            fileCode.fileListWrite("IPTCSpecialInstructions.txt", lblIPTCSpecialInstructions)
            fileCode.fileListWrite("IPTCTransref.txt", lblIPTCTransRef)
            fileCode.fileListWrite("IPTCSource.txt", lblIPTCSource)
        End If
        bWriteLists = False


    End Sub

    ''' <summary>
    ''' Loads one image into the editor, or a blank record when pImage is Nothing. It returns False
    ''' only when the record's session differs from DP.DPDB.dbSession. Other failures are reported
    ''' through DP.dpEx, and the load carries on and still returns True. In the condition below,
    ''' bInit is this optional parameter, which hides the member of that name that the handlers
    ''' check.
    ''' </summary>
    Friend Function LoadImageInfo(ByVal pImage As clImage, ByRef ReadOnly_Renamed As Boolean, ByRef bBatch As Boolean, Optional ByVal bInit As Boolean = False, Optional ByVal Reload As Boolean = False) As Boolean


        Try
            If ReadOnly_Renamed Then
                bReadOnly = True
            Else
                bReadOnly = False
            End If
            If Not pImage Is Nothing Then
                mImage = pImage

                ' And binds tighter than OrElse. So a fresh empty record is used when the image
                ' has no metadata, or in a batch load that is not the initialising call. For
                ' example, bBatch True with bInit False shows blank fields rather than this
                ' image's values.
                If pImage.Meta Is Nothing OrElse bBatch And bInit = False Then

                    initialEStruct = New DigitalPro.imageDB.ImageMetaStruct(DP.DPDB.dbSession)

                Else

                    initialEStruct = pImage.Meta.CopyData
                    ' CopyData copies the fields; the keyword and category links are copied as the
                    ' program copies them elsewhere, so the lists below show them.
                    If Not initialEStruct Is Nothing Then
                        initialEStruct.PopulateKeywords(pImage.Meta.Keywords)
                        initialEStruct.PopulateCategories(pImage.Meta.Categories)
                    End If

                End If


            Else
                mImage = New clImage
                initialEStruct = New DigitalPro.imageDB.ImageMetaStruct(DP.DPDB.dbSession)
            End If




            ' Exits before any control is touched, so the editor keeps whatever it showed before.
            If Not initialEStruct Is Nothing AndAlso Not DP.DPDB.dbSession Is initialEStruct.Session Then
                DevExpress.XtraEditors.XtraMessageBox.Show("Session mis-match when loading image properties!", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Function
            End If

            ' newEstruct is the record later edited and returned by GetMetaData. A fresh one is
            ' made if no record was obtained.
            oldEStruct = initialEStruct
            If Not oldEStruct Is Nothing Then
                newEstruct = oldEStruct
            Else
                newEstruct = New DigitalPro.imageDB.ImageMetaStruct(DP.DPDB.dbSession)
            End If

            Me.SetUserInterfaceIPTC(newEstruct, bBatch)

        Catch ex As Exception
            DP.dpEx(ex, "Failed to load IPTC data", False)
        End Try
        ' Sits outside both Try blocks, so the lists are refreshed even when loading the IPTC
        ' fields failed.
        PopulateListsFromMeta()
        Try
            treeXMP.Nodes.Clear()
            If Not pImage Is Nothing Then

                ' OrElse skips LoadXMP when raw XMP is already held. Otherwise LoadXMP(False) is
                ' asked to fetch it, and the tree is built only if it reports success.
                If Not pImage.Meta Is Nothing AndAlso (Not pImage.Meta.XMP.RawData Is Nothing OrElse pImage.LoadXMP(False)) Then

                    Dim rNode As DevExpress.XtraTreeList.Nodes.TreeListNode
                    rNode = Nothing
                    ' The root node gets two column values, the document element's name and value,
                    ' and AddNode fills in the nodes beneath it.
                    Dim values As Object() = New Object(1) {}
                    values(0) = pImage.Meta.XMP.RawData.DocumentElement.Name
                    values(1) = pImage.Meta.XMP.RawData.DocumentElement.Value
                    Dim treeListNode As DevExpress.XtraTreeList.Nodes.TreeListNode = treeXMP.AppendNode(values, rNode)
                    AddNode(pImage.Meta.XMP.RawData.DocumentElement, treeListNode)
                    treeXMP.ExpandAll()
                End If
            End If
            ' Runs even when no XMP tree was built, so the XMP text fields and lookups are
            ' refreshed from newEstruct unless an exception was raised earlier in this block.
            SetUserInterfaceXMP(newEstruct, bBatch)
        Catch ex As Exception
            DP.dpEx(ex, "Unable to load XMP data for image: " & pImage.sFullPath, False)
        End Try
        ' Cleared last, so that filling the controls above, which raises their change handlers, is
        ' not left counted as an edit.
        bEdited = False
        bEditedKeywords = False

        Return True
    End Function

    ''' <summary>
    ''' Copies the XMP-only fields into their text boxes. It also binds the subject code and scene
    ''' lookups to the record's lists, showing the SubjectCodeName and SceneName members.
    ''' </summary>
    Private Sub SetUserInterfaceXMP(ByVal metaData As DigitalPro.imageDB.ImageMetaData, ByVal bBatch As Boolean)
        With metaData

            lblIPTCGenre.Text = .XMP.IntellectualGenre
            txtIPTCCreatorCity.Text = .XMP.CreatorCity
            txtIPTCCreatorAddress.Text = .XMP.CreatorAddress
            txtIPTCCreatorPostalCode.Text = .XMP.CreatorPostalCode
            txtIPTCCreatorCountry.Text = .XMP.CreatorCountry
            txtIPTCCreatorRegion.Text = .XMP.CreatorRegion
            txtIPTCCreatorEmailWork.Text = .XMP.CreatorEmailWork
            txtIPTCCreatorTelephone.Text = .XMP.CreatorTelWork
            txtIPTCCreatorURLWork.Text = .XMP.CreatorURLWork
            txtIPTCUsageTerms.Text = .XMP.RightsUsageTerms
            txtIPTCLocation.Text = .XMP.Location

            lookupEditSubject.Properties.DataSource = metaData.SubjectCodes
            lookupEditSubject.Properties.DisplayMember = "SubjectCodeName"
            lookupEditScene.Properties.DataSource = metaData.Scenes
            lookupEditScene.Properties.DisplayMember = "SceneName"
            ' The rating is applied only when it is a valid index into cmbRating. With six items,
            ' for example, 3 selects index 3, while -1 or 6 leaves the current choice.
            If metaData.Rating >= 0 AndAlso metaData.Rating < cmbRating.Items.Count Then
                cmbRating.SelectedIndex = metaData.Rating
            End If
        End With
    End Sub


End Class
