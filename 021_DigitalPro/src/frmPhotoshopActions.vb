Public Class frmPhotoshopActions

    ''' <summary>
    ''' Names of the chosen action set and action; both stay empty until a set is picked in
    ''' cmbActionSets.
    ''' </summary>
    Friend SelectedActionSet As String = ""
    Friend SelectedAction As String = ""
    ''' <summary>
    ''' Action sets from the last successful fetch; entry order matches the items in cmbActionSets,
    ''' so a combo index selects the same set here.
    ''' </summary>
    Dim gotActions As PSUtil.PS.ActionData()

    Private Sub btnGetPhotoshopActions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetPhotoshopActions.Click

        Dim oldCursor As Cursor = Cursor.Current

        Try
            Cursor.Current = Cursors.WaitCursor

            gotActions = PSUtil.PS.ActionArray
            ' A Nothing result leaves both combos as they were, and the Finally block still
            ' restores the cursor.
            If gotActions Is Nothing Then Exit Sub

            cmbActionSets.Properties.Items.Clear()
            For Each action As PSUtil.PS.ActionData In gotActions
                cmbActionSets.Properties.Items.Add(action.Name)
            Next
            ' Selecting the first set raises cmbActionSets_SelectedIndexChanged, which fills
            ' cmbActions with that set's actions.
            cmbActionSets.SelectedIndex = 0
        Catch ex As Exception
            DP.dpEx(ex, "Failed to get PS action lists", True)

        Finally
            Cursor.Current = oldCursor
        End Try

    End Sub

    Private Sub cmbActionSets_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbActionSets.SelectedIndexChanged

        SelectedActionSet = CType(sender, DevExpress.XtraEditors.ComboBoxEdit).SelectedItem.ToString

        Dim i As Integer = CType(sender, DevExpress.XtraEditors.ComboBoxEdit).SelectedIndex
        If gotActions Is Nothing Then Exit Sub

        cmbActions.Properties.Items.Clear()

        ' Children of the set at index i become the action list, e.g. picking the second set lists
        ' gotActions(1).Children.
        For Each subAction As PSUtil.PS.ActionData In gotActions(i).Children
            cmbActions.Properties.Items.Add(subAction.Name)
        Next
        ' This raises cmbActions_SelectedIndexChanged only when the shown action changes, so
        ' SelectedAction is read back here: the first action, or "" for a set without actions.
        cmbActions.SelectedIndex = 0
        SelectedAction = CStr(cmbActions.SelectedItem)
        cmbActions.Refresh()

    End Sub

    Private Sub cmbActions_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbActions.SelectedIndexChanged
        SelectedAction = CType(sender, DevExpress.XtraEditors.ComboBoxEdit).SelectedItem.ToString
    End Sub

    Private Sub btnOkay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOkay.Click
        ' Setting DialogResult to OK marks the selection as confirmed for a caller showing this
        ' form modally.
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub

End Class
