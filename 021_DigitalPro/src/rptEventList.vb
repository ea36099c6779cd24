Friend Class rptEventList
    ''' <summary>
    ''' Stores the collection in xCollection and returns its item count, so a caller can tell
    ''' whether the report has any rows.
    ''' </summary>
    Friend Function SetCollection(ByVal tCollection As DevExpress.Xpo.XPCollection) As Integer
        xCollection = tCollection
        Return xCollection.Count
    End Function

    Private Sub lblImageName_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles lblImageName.BeforePrint
        Try
            ' Reads the linked image key for the row being printed; a key of zero or below means
            ' no image, so the label is blanked.
            Dim tIn As Integer = GetCurrentColumnValue("ImageUsed.OID")
            If tIn > 0 Then
                Dim img As imageDB.ImageMetaData = DP.DPDB.dbSession.GetObjectByKey(GetType(imageDB.ImageMetaData), tIn)
                DirectCast(sender, DevExpress.XtraReports.UI.XRLabel).Text = img.FileTitle
            Else
                DirectCast(sender, DevExpress.XtraReports.UI.XRLabel).Text = ""
            End If
        Catch ex As Exception
            ' If the lookup fails, the error is reported and the label is blanked so the row still
            ' prints.
            DP.dpEx(ex, "Failed trying to print image name in report", False)
            DirectCast(sender, DevExpress.XtraReports.UI.XRLabel).Text = ""
        End Try

    End Sub

    Private Sub lblEventDate_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles lblEventDate.BeforePrint
        ' Reformats the bound text as a short date; unlike the other handlers, there is no Try, so
        ' text that Date.Parse rejects raises an exception.
        Dim dt As DateTime = Date.Parse(lblEventDate.Text)
        lblEventDate.Text = dt.ToShortDateString
    End Sub

    Private Sub lblCustomerName_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles lblCustomerName.BeforePrint
        Try
            ' Follows the image label's pattern, but looks up the row's customer and shows its
            ' organization name.
            Dim tIn As Integer = GetCurrentColumnValue("CustomerData.Oid")
            If tIn > 0 Then
                Dim img As imageDB.Customer = DP.DPDB.dbSession.GetObjectByKey(GetType(imageDB.Customer), tIn)
                DirectCast(sender, DevExpress.XtraReports.UI.XRLabel).Text = img.OrganizationName
            Else
                DirectCast(sender, DevExpress.XtraReports.UI.XRLabel).Text = ""
            End If
        Catch ex As Exception
            DP.dpEx(ex, "Failed trying to print image name in report", False)
            DirectCast(sender, DevExpress.XtraReports.UI.XRLabel).Text = ""
        End Try

    End Sub
End Class
