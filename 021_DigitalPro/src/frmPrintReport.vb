' Builds a DevExpress AND filter on CaptureDate from whichever of the From and To calendar bounds
' are ticked.
Imports DevExpress.Data.Filtering

Friend Class frmPrintReport
    Inherits DevExpress.XtraEditors.XtraForm

    Private Sub SetDateRange()
        Dim dtFrom As BinaryOperator = Nothing
        Dim dtTo As BinaryOperator = Nothing
        If chkCalendarFrom.Checked Then
            ' From is exclusive (Greater) while To is inclusive, so a record captured exactly at
            ' the From value is excluded.
            dtFrom = New BinaryOperator("CaptureDate", Me.ctlCalendarFrom.Value, BinaryOperatorType.Greater)
        End If
        If chkCalendarTo.Checked Then
            dtTo = New BinaryOperator("CaptureDate", Me.ctlCalendarTo.Value, BinaryOperatorType.LessOrEqual)
        End If

        Dim crit As BinaryOperator() = Nothing
        Dim ctr As Integer = 0
        If Not dtFrom Is Nothing Then
            ctr = ctr + 1
            ' crit grows by one per ticked bound, holding From then To; with neither ticked it
            ' stays Nothing.
            ReDim Preserve crit(ctr - 1)
            crit(ctr - 1) = dtFrom
        End If
        If Not dtTo Is Nothing Then
            ctr = ctr + 1
            ReDim Preserve crit(ctr - 1)
            crit(ctr - 1) = dtTo
        End If

        Dim gr As GroupOperator = New GroupOperator(GroupOperatorType.And, crit)

    End Sub

    Private Sub chkCalendarFrom_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCalendarFrom.CheckedChanged

    End Sub
End Class
