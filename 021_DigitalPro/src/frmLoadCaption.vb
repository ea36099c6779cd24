' Applies typed IPTC caption fields to a batch of images. On load it takes the images selected in
' the main window, or the whole Light Table collection if none are selected, and keeps the photo
' form's shared caption struct as a baseline. ApplyEdits reads the editor control, confirms unless
' forced or auto-apply is set, and writes each image using both the baseline and the edited data.
' On close, the edited fields go back into that shared struct, so the next opening starts from
' them. The card buttons use CardPath and AM, neither of which this form assigns.
Option Strict Off
Option Explicit On

Partial Friend Class frmLoadCaption

    ''' <summary>
    ''' Backing store for imgBatchCollection; init replaces it with a clone of the Light Table
    ''' collection when nothing is selected.
    ''' </summary>
    Private mvar_BatchCollection As New DP.dpImages
    ''' <summary>
    ''' Captured once in init and passed as the first argument of every WriteUpdatedMetaData call,
    ''' next to the edited data.
    ''' </summary>
    Private initialMetaData As DigitalPro.imageDB.ImageMetaStruct
    Friend CardPath As String
    Friend AM As ActiveMemory
    Friend InitCaptionStruct As imageDB.ImageMetaData

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Private Sub btnApply_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnApply.Click
        ApplyEdits(True)
    End Sub

    ''' <summary>
    ''' Cancel and OK behave the same: they save the editor lists and close without writing to any
    ''' image, though the Closing handler still copies the edited fields into the shared struct.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
        ctlIPTCEdit.WriteLists()
        Close()
    End Sub

    Private Sub btnCopyData_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCopyData.Click
        ctlIPTCEdit.SetUserInfo(True)
    End Sub

    Private Sub btnOkay_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOkay.Click
        ctlIPTCEdit.WriteLists()
        Me.Close()
    End Sub

    Private Sub frmBatchCaption_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Call init()
    End Sub

    Friend Sub init()

        FormState.LoadWindowPosition(Me, True)

        ' Emptied first so that images from an earlier call to init do not remain in the batch.
        imgBatchCollection.Clear()

        resCode.fMain.pubImages.GetSelected(imgBatchCollection, False)
        'This image collection includes only the selected image(s).

        'If we have no selected images, then get all.
        If imgBatchCollection Is Nothing Then
            DevExpress.XtraEditors.XtraMessageBox.Show("Error setting images")
            Exit Sub
        End If

        ' With no selection and, say, 40 images on the Light Table, the batch becomes those 40 and
        ' the label says so.
        If imgBatchCollection.Count = 0 Then
            imgBatchCollection = resCode.fMain.pubImages.ImgCollection.Clone
            lblStatus.Text = "Captioning will be applied to the " & Str(imgBatchCollection.Count) & " images on the Light Table. Enter text in IPTC fields to have it added to all images. Press ENTER to move from field to field."
        Else
            lblStatus.Text = "Captioning will be applied to the " & Str(imgBatchCollection.Count) & " images you have selected to caption. Enter text in IPTC fields to have it added to all images. Press ENTER to move from field to field."
        End If

        ' Read before the editor is loaded, so the baseline reflects the struct as it stood when
        ' the form opened, not this session's edits.
        initialMetaData = resCode.fMain.fGetPhotos.customCaptionStruct
        ctlIPTCEdit.LoadImageInfo(Nothing, False, True, True, False)

    End Sub

    Friend Property imgBatchCollection() As DP.dpImages
        Get
            imgBatchCollection = mvar_BatchCollection
        End Get
        Set(ByVal Value As DP.dpImages)

            mvar_BatchCollection = Value
        End Set
    End Property

    ''' <summary>
    ''' The Apply button passes True, which skips the confirmation and, if the editor holds nothing,
    ''' shows a hint; with False an empty editor does nothing at all.
    ''' </summary>
    Friend Sub ApplyEdits(ByRef bForce As Boolean)
        Dim bProceed As Boolean
        If ctlIPTCEdit.GetImageInfo(False) = True Then


            If bForce = False Then
                ' Val turns the stored text into a number: "1" or any nonzero value skips the
                ' prompt, while the default "0" or non-numeric text gives 0 and asks.
                If Val(DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Settings", "auto_apply_iptc", "0")) <> 0 Then
                    bProceed = True
                Else
                    Dim ans As Integer = DevExpress.XtraEditors.XtraMessageBox.Show("About to update the IPTC captioning information for " & Str(imgBatchCollection.Count) & "files. Do you wish to proceed?", "", MessageBoxButtons.YesNo)
                    ' MessageBox results are DialogResult values, and DialogResult.Yes and
                    ' MsgBoxResult.Yes both equal 6, so this comparison holds.
                    If ans = MsgBoxResult.Yes Then
                        bProceed = True
                    Else
                        bProceed = False
                    End If
                End If
            Else
                bProceed = True
            End If

            If bProceed = True Then

                Dim currCursor As Windows.Forms.Cursor = Me.Cursor
                Me.Cursor = Windows.Forms.Cursors.WaitCursor
                For Each imgFile As DigitalPro.clImage In imgBatchCollection
                    lblStatus.Text = "Writing IPTC data for image: " & imgFile.sFullPath
                    ' The loop runs on the UI thread, so Refresh is what lets the status label
                    ' repaint for each file.
                    Me.Refresh()
                    imgFile.WriteUpdatedMetaData(initialMetaData, ctlIPTCEdit.GetMetaData, True, False, False, True)
                    lblStatus.Text = "IPTC data successfully updated for image: " & imgFile.sFullPath
                Next
                Me.Cursor = currCursor
                ' Reloads the editor after every image has been written, with flags that differ
                ' from those used in init.
                ctlIPTCEdit.LoadImageInfo(Nothing, False, True, False, True)
                lblStatus.Text = "IPTC information written."
                DevExpress.XtraEditors.XtraMessageBox.Show("IPTC information written.", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Else
            If bForce = True Then
                DevExpress.XtraEditors.XtraMessageBox.Show("You need to enter some text to be written as IPTC captions to your selected files.", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If

    End Sub

    Private Sub btnLoadIPTC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadIPTC.Click
        ctlIPTCEdit.IPTCLoad()
    End Sub

    Private Sub btnSaveIPTC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveIPTC.Click
        ctlIPTCEdit.IPTCSave()
    End Sub

    Private Sub frmLoadCaption_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            Dim oMeta As imageDB.ImageMetaStruct
            ' Both conditions must hold; otherwise nothing is saved back and only the window
            ' position is stored.
            If ctlIPTCEdit.GetImageInfo(False) AndAlso Not resCode.fMain.fGetPhotos Is Nothing Then
                'If current line is selected, b exceute further. if it doesnt exist then skip this all together
                oMeta = ctlIPTCEdit.GetMetaData
                ' A Nothing result leaves the shared struct unchanged instead of clearing it.
                If Not oMeta Is Nothing Then
                    resCode.fMain.fGetPhotos.customCaptionStruct = oMeta
                End If
            End If

            FormState.SaveWindowPosition(Me)
        Catch ex As Exception
            DP.dpEx(ex, "Failed during close of Load Caption form", False)
        End Try
    End Sub

    Private Sub btnLoadIPTCfromCard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadIPTCfromCard.Click
        ctlIPTCEdit.IPTCLoadFromCard(CardPath)
    End Sub

    Private Sub btnSaveIPTCtoCard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveIPTCtoCard.Click
        Try
            System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
            ' Editor fields are copied into AM before the card is opened; if AM is Nothing, the
            ' outer Catch reports the failure.
            AM.Caption = ctlIPTCEdit.txtIPTCCaption.Text
            AM.Credit = ctlIPTCEdit.lblIPTCCredit.Text
            AM.Copyright = ctlIPTCEdit.lblIPTCCopyright.Text
            AM.City = ctlIPTCEdit.lblIPTCCity.Text
            AM.State = ctlIPTCEdit.lblIPTCState.Text
            AM.Country0 = ctlIPTCEdit.lblIPTCCountry0.Text
            AM.Country1 = ctlIPTCEdit.lblIPTCCountry1.Text

            Try



                ' When init fails, the only trace is a log entry and the user sees no message; the
                ' outer Finally still resets the cursor.
                If AM.init(CardPath) = True Then
                    DP.dpLog("opened Active Memory (for writing) on drive: ", CardPath, True)
                    Try
                    ' The Finally below closes AM only after init succeeded, whether WriteCard
                    ' returns True, returns False or throws.
                    If AM.WriteCard() Then
                        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
                        DevExpress.XtraEditors.XtraMessageBox.Show("You've successfully written your copyright, credit & caption information to your Lexar Active Memory card. You can use that information any time by selecting 'Use Active Memory'.")
                    Else
                        MsgBox("The card you have selected does not support Active Memory.")
                    End If
                    Finally
                        AM.Close()
                    End Try
                Else
                    DP.dpLog("unable to open Active Memory on drive: ", CardPath, True)
                End If
            Catch ex As Exception
                DP.dpEx(ex, "Failed to open drive for active memory", False)
            End Try

        Catch ex As Exception
            DP.dpEx(ex, "Error writing active memory", False)
        Finally
            System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
        End Try

    End Sub

End Class
