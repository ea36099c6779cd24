' Copies user edits of IPTC metadata fields into the shared newEstruct object and flags them
' through bEdited. Each change handler first asks InitOkay whether the change counts. It does
' while bSettingData is set, and otherwise only after OnLoad has set bInit and only if the sending
' control has focus. Text fields write to newEstruct.XMP only when SetIPTCOnType is on. The rating
' combo also moves cmbPriority, and the lookup editors add new scene and subject records built
' with DPDB.dbSession.
Imports DigitalPro
Imports DevExpress.XtraEditors
Imports RalroMex.imageDB

Namespace Global.DigitalPro
Partial Public Class ctlIPTCEditor
    Inherits XtraUserControl

#Region " Private Member Variables "



#End Region

#Region " Private Methods "


    ''' <summary>
    ''' For indexes 1 to 5 the urgency is 6 minus the index, and the priority index equals that
    ''' number, so index 2 gives urgency "4" and priority index 4. Index 0 and any other index give
    ''' urgency "0" and priority index 10.
    ''' </summary>
    Private Sub cmbRating_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbRating.SelectedIndexChanged
        If InitOkay(sender) Then
            bEdited = True
            Dim myCombo As ComboBox = DirectCast(sender, ComboBox)
            Select Case myCombo.SelectedIndex
                Case 0
                    newEstruct.SetUrgency("0")
                    cmbPriority.SelectedIndex = 10
                Case 1
                    newEstruct.SetUrgency("5")
                    cmbPriority.SelectedIndex = 5
                Case 2
                    newEstruct.SetUrgency("4")
                    cmbPriority.SelectedIndex = 4
                Case 3
                    newEstruct.SetUrgency("3")
                    cmbPriority.SelectedIndex = 3
                Case 4
                    newEstruct.SetUrgency("2")
                    cmbPriority.SelectedIndex = 2
                Case 5
                    newEstruct.SetUrgency("1")
                    cmbPriority.SelectedIndex = 1
                Case Else
                    newEstruct.SetUrgency("0")
                    cmbPriority.SelectedIndex = 10
            End Select
        End If
    End Sub


    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        ' InitControls runs from Sub New, so the lists are filled before a caller sets the data;
        ' bInit turns True only once the control is shown, so changes made before are not edits.
        bInit = True
    End Sub

    ''' <summary>
    ''' IPTCSetDateTime is called with newEstruct before the focus test, so the date reaches it even
    ''' when the change is not counted as an edit. bEdited is set only on a True result and a
    ''' passing InitOkay.
    ''' </summary>
    Private Sub ctlIPTCDateTime_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctlIPTCDateTime.EditValueChanged
        If Not bInit Then Exit Sub
        Dim dateTime As DateTime = ctlIPTCDateTime.DateTime
        If IPTCSetDateTime(dateTime, newEstruct) Then
            If InitOkay(sender) Then bEdited = True
        End If

    End Sub

    ''' <summary>
    ''' Decides whether a change event is a real edit, and callers set bEdited only on True.
    ''' </summary>
    Private Function InitOkay(Optional ByVal myControl As Object = Nothing) As Boolean

        ' While data is being set, True comes back before bInit or focus are checked.
        If bSettingData Then Return True

        Try
            ' Before the control is shown, or when none of its children is active, no change
            ' counts.
            If bInit = False OrElse MyBase.ActiveControl Is Nothing Then Return False

            If Not myControl Is Nothing Then
                ' TextEdit uses EditorContainsFocus rather than Focused, so focus held by the
                ' editor's inner box still counts.
                If TypeOf myControl Is TextEdit Then
                    If DirectCast(myControl, TextEdit).EditorContainsFocus Then
                        Return True
                    Else
                        Return False
                    End If
                ElseIf TypeOf myControl Is ComboBox Then
                    If DirectCast(myControl, ComboBox).Focused Then
                        Return True
                    Else
                        Return False
                    End If
                Else
                    ' Any other sender is cast to Control, and its own Focused flag decides.
                    If DirectCast(myControl, Control).Focused Then
                        Return True
                    Else
                        Return False
                    End If
                End If
            Else
                ' With no control passed, only bInit and ActiveControl decide.
                Return True
            End If
        Catch ex As Exception
            ' A failure is reported through dpEx and treated as no edit.
            dpEx(ex, "Failed to check init", False)
            Return False
        End Try

    End Function

#End Region

#Region " My Events "

    Private Sub txtIPTCCreatorTelephone_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtIPTCCreatorTelephone.EditValueChanged
        If InitOkay(sender) Then
            bEdited = True
            ' When SetIPTCOnType is off, the field is only flagged as edited and newEstruct.XMP
            ' keeps its old value; the text is trimmed before it is stored.
            If SetIPTCOnType Then newEstruct.XMP.CreatorTelWork = Trim(DirectCast(sender, TextEdit).EditValue)
        End If
    End Sub

    Private Sub txtIPTCCreatorURLWork_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtIPTCCreatorURLWork.EditValueChanged
        If InitOkay(sender) Then
            bEdited = True
            If SetIPTCOnType Then newEstruct.XMP.CreatorURLWork = Trim(DirectCast(sender, TextEdit).EditValue)
        End If
    End Sub

    Private Sub txtIPTCUsageTerms_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtIPTCUsageTerms.EditValueChanged
        If InitOkay(sender) Then
            bEdited = True
            If SetIPTCOnType Then newEstruct.XMP.RightsUsageTerms = Trim(DirectCast(sender, TextEdit).EditValue)
        End If
    End Sub

    Private Sub txtIPTCCreatorEmailWork_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtIPTCCreatorEmailWork.EditValueChanged
        If InitOkay(sender) Then
            bEdited = True
            If SetIPTCOnType Then newEstruct.XMP.CreatorEmailWork = Trim(DirectCast(sender, TextEdit).EditValue)
        End If
    End Sub

    Private Sub lblIPTCGenre_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblIPTCGenre.EditValueChanged
        If InitOkay(sender) Then
            bEdited = True
            If SetIPTCOnType Then newEstruct.XMP.IntellectualGenre = Trim(DirectCast(sender, TextEdit).EditValue)
        End If
    End Sub

    Private Sub lookupEditScene_ProcessNewValue(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.ProcessNewValueEventArgs) Handles lookupEditScene.ProcessNewValue
        ' Runs for text typed into the lookup that is not in its list, and adds a Scene named by
        ' that text. It skips InitOkay and does not set bEdited.
        newEstruct.AddScene(New imageDB.Scene(DPDB.dbSession, e.DisplayValue.ToString), True, False)
    End Sub

    Private Sub lookupEditSubject_ProcessNewValue(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.ProcessNewValueEventArgs) Handles lookupEditSubject.ProcessNewValue
        ' Adds a SubjectCode named by the typed text the same way, again without InitOkay or
        ' bEdited.
        newEstruct.AddSubject(New imageDB.SubjectCode(DPDB.dbSession, e.DisplayValue.ToString), True, False)
    End Sub

#End Region


End Class
End Namespace
