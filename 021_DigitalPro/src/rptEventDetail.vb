' Fills the event report's labels at print time. The footer shows the licensed user name and the
' print date, and the image-name label shows the FileTitle of the current row's image.
' SetCollection keeps the XPCollection handed in by the caller.
Imports DP.DPSupport
Imports DevExpress.Xpo
Imports System.Drawing.Printing

Friend Class rptEventDetail
    Friend Sub SetCollection(ByVal tCollection As XPCollection)
        xCollection = tCollection
    End Sub
    Private Sub lblFooter_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs)
        Dim tFooterLabel As DevExpress.XtraReports.UI.XRLabel
        tFooterLabel = CType(sender, DevExpress.XtraReports.UI.XRLabel)
        ' The text is rebuilt each time the label prints, so the date is the print date in the
        ' current culture's short format.
        tFooterLabel.Text = "Event report for: " & DP.SPLicense.UserName & " on: " & Now.ToShortDateString
    End Sub
  
    Private Sub lblImageName_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles lblImageName.BeforePrint
        Dim tImageNameLabel As DevExpress.XtraReports.UI.XRLabel = DirectCast(sender, DevExpress.XtraReports.UI.XRLabel)
        Dim tIMD As DigitalPro.imageDB.ImageMetaData = Nothing
        Try
            ' A DBNull key makes Convert throw, which sends control to the Catch.
            Dim ImageOid As Integer = Convert.ToInt32(GetCurrentColumnValue("ImageUsed.OID"))
            tIMD = CType(DP.DPDB.dbSession.GetObjectByKey(GetType(DigitalPro.imageDB.ImageMetaData), ImageOid), imageDB.ImageMetaData)
            tImageNameLabel.Text = tIMD.FileTitle
        Catch ex As Exception
            DP.dpEx(ex, "Failed to find image name for event list report", False)
            ' tIMD is set only if the lookup itself succeeded, so otherwise the label keeps its
            ' previous text.
            If tIMD IsNot Nothing Then
                tImageNameLabel.Text = tIMD.FileTitle
            End If

        End Try
    End Sub
End Class
