#Region "Imports Statements"

#End Region

Friend Class frmBatchCaption
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Holds the images the batch edit will write to; init fills it with the current selection, or
    ''' replaces it with the whole Light Table collection when nothing is selected.
    ''' </summary>
    Private mvar_BatchCollection As DP.dpImages = New DP.dpImages()

#Region "Form Events"
    Private Sub btnApply_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnApply.Click
        ' Passes True, so no confirmation prompt is shown, and a warning appears if the editor
        ' holds no text.
        ApplyEdits(True)
    End Sub

    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
        ' Cancel applies nothing, but it still calls WriteLists on the editor before closing.
        CtlIPTCEdit.WriteLists()
        Me.Close()
    End Sub

    Private Sub btnCopyData_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCopyData.Click
        CtlIPTCEdit.SetUserInfo(True)
    End Sub


    Private Sub btnOkay_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOkay.Click
        ' Edits are applied before WriteLists and Close, so the form closes only after every image
        ' has been processed.
        ApplyEdits(True)
        CtlIPTCEdit.WriteLists()
        Me.Close()
    End Sub
#End Region

#Region "Form Load"
    Private Sub frmBatchCaption_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        init()
    End Sub
    ''' <summary>
    ''' Get data from the view and load the controls with data
    ''' </summary>
    Friend Sub init()
        FormState.LoadWindowPosition(Me, True)
        ' The existing collection is cleared first, so GetSelected starts from an empty list
        ' rather than adding to the last batch.
        imgBatchCollection.Clear()
        resCode.fMain.pubImages.GetSelected(imgBatchCollection, False)

        If imgBatchCollection Is Nothing Then
            DevExpress.XtraEditors.XtraMessageBox.Show("Error setting images")
            Exit Sub
        Else
            If imgBatchCollection.Count = 0 Then
                ' With no selection, the field is replaced by a clone of the full Light Table
                ' collection. For example, 0 selected of 40 loaded gives a batch of 40 and the
                ' "Light Table" status text.
                imgBatchCollection = resCode.fMain.pubImages.ImgCollection.Clone()
                lblStatus.Text = "Captioning will be applied to the " & imgBatchCollection.Count.ToString & " images on the Light Table. Enter text in IPTC fields to have it added to all images. Press ENTER to move from field to field."
            Else
                lblStatus.Text = "Captioning will be applied to the " & imgBatchCollection.Count.ToString & " images you have selected to caption. Enter text in IPTC fields to have it added to all images. Press ENTER to move from field to field."
            End If
            CtlIPTCEdit.LoadImageInfo(Nothing, False, True, False, False)
        End If


    End Sub
#End Region

#Region "Class Properties"

    ''' <summary>
    ''' Property - imgBatchCollection, clImages for the class
    ''' </summary>
    Friend Property imgBatchCollection() As DP.dpImages
        Get
            Return mvar_BatchCollection
        End Get
        Set(ByVal value As DP.dpImages)
            mvar_BatchCollection = value
        End Set
    End Property
#End Region

#Region "Class Methods"

    ''' <summary>
    ''' Writes the editor's IPTC fields to every image in imgBatchCollection. bForce skips the
    ''' confirmation.
    ''' </summary>
    Friend Sub ApplyEdits(ByRef bForce As Boolean)
        Dim iConfirm As Integer
        Dim bProceed As Boolean
        Dim currCursor As Cursor
        Dim metaData As imageDB.ImageMetaData
        Dim iNumImages As Integer

        ' GetImageInfo(True) returning False means there is nothing to write, so no image is
        ' touched and the Else branch runs.
        If CtlIPTCEdit.GetImageInfo(True) Then
            If Not bForce Then
                ' A nonzero auto_apply_iptc setting skips the prompt. The default "0" gives Val 0,
                ' so the user is asked.
                If Val(DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Settings", "auto_apply_iptc", "0")) <> 0 Then
                    bProceed = True
                Else
                    iConfirm = DevExpress.XtraEditors.XtraMessageBox.Show( _
                    "About to update the IPTC captioning information for " & _
                    imgBatchCollection.Count.ToString & " files. Do you wish to proceed?", _
                      "", MessageBoxButtons.YesNo)

                    If iConfirm = vbYes Then
                        bProceed = True
                    Else
                        bProceed = False
                    End If
                End If
            Else
                bProceed = True
            End If

            If bProceed = True Then
                ' The caller's cursor is kept so it can be restored once the loop ends.
                currCursor = Me.Cursor
                Me.Cursor = Cursors.WaitCursor

                ' The edited metadata is read once and then written unchanged to every image in
                ' the loop.
                metaData = CtlIPTCEdit.GetMetaData()

                iNumImages = imgBatchCollection.Count
                progStatus.Properties.Minimum = 0
                ' Maximum equals the image count and Position rises by one per image, so 12 images
                ' move the bar from 0 to 12.
                progStatus.Properties.Maximum = iNumImages
                progStatus.Position = 0
                progStatus.Properties.ShowTitle = True

                For Each img As clImage In imgBatchCollection
                    lblStatus.Text = String.Format("Writing IPTC data for image: {0}", img.sFullPath)

                    ' Loading and writing happen under the shared MetaSaveLock, so no other holder
                    ' of that lock can save between this image's reload and its write. MetaLoad
                    ' runs first so WriteUpdatedMetaData starts from the image's current Meta.
                    SyncLock DP.MetaSaveLock
                        img.MetaLoad(DP.DPDB.dbSession, False, True, False, True)
                        img.WriteUpdatedMetaData(img.Meta, metaData, True, True, False, True)
                    End SyncLock

                    lblStatus.Text = "IPTC data updated for image: " & img.sFullPath
                    ' This allows user to escape

                    progStatus.Position += 1
                    ' Lets the form repaint and handle input between images during a long batch.
                    DP.dpDoEvents()
                Next img

                progStatus.Properties.ShowTitle = False

                Me.Cursor = currCursor

                ' Reloads the editor after writing. Only the last argument differs from the call
                ' in init.
                CtlIPTCEdit.LoadImageInfo(Nothing, False, True, False, True)
                lblStatus.Text = "Catalog updated."
            End If
        Else
            ' The warning appears only for forced calls, so a non-forced call with empty fields
            ' does nothing.
            If bForce Then
                DevExpress.XtraEditors.XtraMessageBox.Show("You need to enter some text to be written as IPTC captions to your selected " & _
                                                            "files.", "", MessageBoxButtons.OK, _
                                                           MessageBoxIcon.Information)
            End If
        End If

    End Sub


    Private Sub btnLoadIPTC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadIPTC.Click
        CtlIPTCEdit.IPTCLoad()
    End Sub

    Private Sub btnSaveIPTC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveIPTC.Click
        CtlIPTCEdit.IPTCSave()

    End Sub

    Private Sub frmBatchCaption_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Saves the window position that init restores with LoadWindowPosition.
        FormState.SaveWindowPosition(Me)
    End Sub
#End Region

End Class
