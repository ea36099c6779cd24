' Supplies each thumbnail the ImageThumbView control asks for by loading the file's best thumbnail
' through clImage and dpWorkspace, and lets a zoom track bar resize all thumbnails.
Imports Atalasoft.Imaging

Public Class ctlThumbView

    Private Sub ImageThumbViews_BeforeThumbnailLoad(ByVal sender As Object, ByVal e As Atalasoft.Imaging.WinControls.ThumbnailLoadEventArgs) Handles ImageThumbView.BeforeThumbnailLoad
        ' Load thumbnail for definite file

        Dim clImage As New clImage

        Try
            ' The wait cursor is reset in the Finally block, so it is restored even when loading
            ' fails.
            Cursor.Current = Cursors.WaitCursor

            'This routine will populate the clImage object
            clImage.Init(e.FileName, System.IO.Path.GetFileName(e.FileName), False)

            Dim dpw As New dpWorkspace
            Dim bLoadedThumbnail As Boolean = False
            If True Then
                Dim di As dpImaging.DisplayInfo = Nothing
                di.outputType = "Monitor"
                bLoadedThumbnail = clImage.LoadBestThumbnail(dpw, False, di, False, False, dpImaging.imageType.dp_image_thumb_any, False)
            Else
                bLoadedThumbnail = dpw.LoadThumbnail(clImage)
            End If

            If bLoadedThumbnail Then
                ' The control gets a clone rather than the workspace's own image; if no thumbnail
                ' loaded, e.Image is left untouched.
                e.Image = CType(dpw.Image.Clone(), AtalaImage)
            End If

        Catch ex As Exception
            ' Failures are reported through DP.dpEx with the file's path instead of leaving the
            ' event handler.
            DP.dpEx(ex, "Failed to display thumbnail for: " & clImage.sFullPath, False)
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    Private Sub trackZoomThumbs_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles trackZoomThumbs.EditValueChanged
        Dim iThumbSize As Integer = 160

        ' Track values 1 to 10 map to square sizes of 50 to 500 pixels (4 gives 200x200). Other
        ' values leave the current size unchanged.
        If trackZoomThumbs.EditValue >= 1 AndAlso trackZoomThumbs.EditValue <= 10 Then
            iThumbSize = trackZoomThumbs.EditValue * 50
            ImageThumbView.ThumbnailSize = New System.Drawing.Size(iThumbSize, iThumbSize)
        End If
    End Sub

End Class
