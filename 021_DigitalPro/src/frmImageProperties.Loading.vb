' Loads one image's file, EXIF, GPS, IPTC and history details into the properties dialog, and
' handles the dialog's buttons. Init must run first: it sets the shared pImage field, restores the
' window position, picks the starting tab and then calls PropsDialogLoad. PropsDialogLoad reads
' the metadata from the database session and fills each label group, and SetLabel also sets each
' text as a tooltip. The Apply and Previous handlers pass the IPTC editor's contents to
' propQuerySave before they reload. The handlers share pImage, lCurImage, lCurImageIndex, bEdited
' and initialMetaData across calls.
Imports System.IO
Imports System.Configuration.ConfigurationSettings
Imports DigitalPro.Classes
Imports System.Windows.Forms
Imports System.Math
Imports System.Array
Imports DigitalPro.imageDB
Imports DigitalPro.utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraLayout
Imports Atalasoft.imageProcessing

Partial Friend Class frmImageProperties
    Inherits DevExpress.XtraEditors.XtraForm


    ''' <summary>
    ''' Builds a plain-text summary of the raw GPS rationals and shows it in a message box. Degrees
    ''' and seconds use integer division and minutes use floating division, so degrees 37/1 and
    ''' minutes 2345/100 print as " 37 degrees,  23.45 minutes". Str puts a leading space before
    ''' positive numbers. A zero degrees or seconds denominator makes the integer division throw,
    ''' and nothing here catches it.
    ''' </summary>
    Private Sub btnGPSInfo_Click()
        Dim Meta As DigitalPro.imageDB.ImageMetaData
        Dim TheText As String

        Meta = pImage.Meta
        TheText = "Nikon records GPS data as Degrees + decimal Minutes. "
        TheText = TheText & Chr(13) & Chr(10)
        TheText = TheText & Chr(13) & Chr(10)

        With Meta.GPS
            TheText = TheText & "Latitude: " & Str(.lGPSLattitude.Degrees.Numerator \ .lGPSLattitude.Degrees.Denominator) & " degrees, "
            TheText = TheText & Str(.lGPSLattitude.Minutes.Numerator / .lGPSLattitude.Minutes.Denominator) & " minutes, "
            ' Seconds are printed only when their numerator is positive, so a value recorded as
            ' degrees plus decimal minutes with 0 seconds shows no seconds part.
            If .lGPSLattitude.Seconds.Numerator > 0 Then
                TheText = TheText & Str(.lGPSLattitude.Seconds.Numerator \ .lGPSLattitude.Seconds.Denominator) & " seconds "
            End If
            TheText = TheText & .sGPSLatRef
            TheText = TheText & Chr(13) & Chr(10)
            TheText = TheText & "Longitude: " & Str(.lGPSLongitude.Degrees.Numerator \ .lGPSLongitude.Degrees.Denominator) & " degrees, "
            TheText = TheText & Str(.lGPSLongitude.Minutes.Numerator / .lGPSLongitude.Minutes.Denominator) & " minutes "
            If .lGPSLongitude.Seconds.Numerator > 0 Then
                TheText = TheText & Str(.lGPSLongitude.Seconds.Numerator \ .lGPSLongitude.Seconds.Denominator) & " seconds "
            End If
            TheText = TheText & .sGPSLongRef
            TheText = TheText & Chr(13) & Chr(10)
            TheText = TheText & Chr(13) & Chr(10)
            ' Altitude uses integer division, so any fractional meters are truncated.
            TheText = TheText & "Altitude: " & Str(.lGPSAltitude.Numerator \ .lGPSAltitude.Denominator) & " meters."

        End With
        XtraMessageBox.Show(TheText, "", MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub

    ''' <summary>
    ''' Saves the edited properties behind a wait dialog, then refreshes the display only if
    ''' propQuerySave reports a save.
    ''' </summary>
    Private Sub btnApply_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnApply.Click


        Dim sCaption As String = "For Image: " & pImage.sFullPath
        Dim sWaitTitle As String = "Applying Property Changes"
        Dim Saved As Boolean
        Dim SplashSz As New System.Drawing.Size(400, 100)
        Dim SplashPic As New DevExpress.Utils.WaitDialogForm(sCaption, sWaitTitle, SplashSz)

        Try
            SplashPic.Show()

            ' Passing True here, where the Previous handler passes False, is the only difference
            ' between the two saving calls.
            Saved = propQuerySave(CtlIPTCEdit, pImage, True)
            ' MetaSave and PaintPriority run whether or not propQuerySave saved anything, so the
            ' rating repaint always reflects the current metadata.
            pImage.MetaSave(True)
            pImage.PaintPriority(pImage.Meta.Rating)

            If Saved Then
                ' Reload is True, so the IPTC editor gets the reload flag when it reloads from the
                ' saved image.
                PropsDialogLoad(pImage, True)
            End If


        Catch ex As Exception
            dpEx(ex, "Failed to Apply Image Property Changes", False)
        Finally
            ' Runs in Finally, so the edited flag is cleared and the wait dialog is disposed even
            ' when saving throws.
            bEdited = False
            SplashPic.Hide()
            SplashPic.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Shows camera-specific extras: custom-function codes for the CameraMake_Canon case and the
    ''' shutter count and serial number for the CameraMake_Nikon case. Every other make gets a fixed
    ''' message.
    ''' </summary>
    Private Sub btnCF_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCF.Click
        Dim s As String
        Dim i As Integer
        Dim sSN As String
        Dim lShut As Integer

        Try
            With pImage
                Select Case CInt(.CameraMake)
                    Case clImage.eCameraMake.CameraMake_Canon
                        ' Needs at least two array elements. The loop below starts one past the
                        ' lower bound, so the first element is never shown.
                        If UBound(.Meta.EXIF.aCanonCF) > LBound(.Meta.EXIF.aCanonCF) Then

                            s = "Canon custom functions: "
                            'Loop through the array and extract the code and value
                            For i = LBound(.Meta.EXIF.aCanonCF) + 1 To UBound(.Meta.EXIF.aCanonCF)
                                ' Each entry packs the function number in its high byte and the
                                ' setting in its low byte. For example, 770 gives 770 \ 256 = 3
                                ' and 770 And 255 = 2, shown as "CF 3: 2".
                                s = s & ", CF " & Format(.Meta.EXIF.aCanonCF(i) \ 256, "") & ": " & Format((.Meta.EXIF.aCanonCF(i) And &HFF), "")
                            Next
                            XtraMessageBox.Show(s, "Custom Functions", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Else
                            XtraMessageBox.Show("No custom function information found in this image. Currently only the EOS-1D and EOS-1Ds record their custom function information.")
                        End If
                    Case clImage.eCameraMake.CameraMake_Nikon
                        sSN = Nothing
                        ' GetShutterCount returns the count and fills sSN through its second
                        ' argument. sSN is reset to Nothing first so a missing serial can be
                        ' detected.
                        lShut = exifCode.GetShutterCount(pImage.sFullPath, sSN)
                        ' A count of zero or less means no shutter data, whatever came back in
                        ' sSN.
                        If lShut > 0 AndAlso sSN IsNot Nothing AndAlso sSN <> "" Then
                            If Not (pImage.Meta Is Nothing) AndAlso pImage.Meta.HasEXIF Then
                                ' Stores the serial in the loaded EXIF. PropsDialogLoad shows
                                ' SerialNumberString when the numeric SerialNumber is not
                                ' positive.
                                pImage.Meta.EXIF.SerialNumberString = sSN
                            End If
                            XtraMessageBox.Show("This shutter had fired: " & Format(lShut, "") & " frames when this image was captured. Reported serial number is: " & sSN, "SN#", MessageBoxButtons.OK, MessageBoxIcon.Information)

                        ElseIf lShut > 0 Then
                            XtraMessageBox.Show("This shutter had fired: " & Format(lShut, "") & " frames when this image was captured.", "Shutter", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Else
                            XtraMessageBox.Show("No shutter life information found.")
                        End If
                    Case Else
                        XtraMessageBox.Show("No custom function information found in this image. Currently only the EOS-1D, EOS-1Ds, Nikon D2H, Nikon D70 and Nikon D2X record their custom function information.")
                End Select
            End With

        Catch ex As Exception
            dpEx(ex, "Error displaying custom function information.", True)
        End Try
    End Sub

    Private Sub btnGPSMapIt_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnGPSMapIt.Click

        Try
            exifCode.GPSMap(pImage)
        Catch ex As Exception
            dpEx(ex, "Error trying to map image", False)
        End Try
    End Sub

    Private Sub btnHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnHelp.Click

        dpUtil.dpHelp.ShowTopic(Me, "Image Properties")

    End Sub

    Private Sub btnIPTCCopy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnIPTCCopy.Click

        CtlIPTCEdit.SetUserInfo(False)

    End Sub

    ''' <summary>
    ''' Steps back one entry in propsCollection and reloads the dialog, preview and status for that
    ''' image. At index 0 it only runs the save check.
    ''' </summary>
    Private Sub btnPrevious_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnPrevious.Click
        Dim total As Integer
        Dim vImage As clImage


        'Need to test if there are any differences between UI and data structure
        propQuerySave(CtlIPTCEdit, pImage, False)
        total = propsCollection.Count

        If lCurImage > 0 Then
            lCurImage = lCurImage - 1

            ' lCurImage is a position in propsCollection. lCurImageIndex keeps the image's own
            ' lIndex, which can differ from that position.
            vImage = CType(propsCollection.GetByIndex(lCurImage), clImage)
            lCurImageIndex = vImage.lIndex
            LoadPreviewImage(ctlImagePreview, vImage)
            PropsDialogLoad(vImage, True)
            PropsSetStatus(vImage)
            ' The field is updated only after the load and status calls have run with vImage, so
            ' during those calls the field still refers to the previous image.
            pImage = vImage
        End If

    End Sub

    Private Sub CancelButton_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelButton_Renamed.Click
        ' The editor's lists are written before closing, so they are kept even though Cancel
        ' discards other edits.
        CtlIPTCEdit.WriteLists()
        Me.Close() 'close the dialog

    End Sub

    ''' <summary>
    ''' Prepares the dialog for the current preview image. When there is none, it returns before the
    ''' window position, tab or contents are touched.
    ''' </summary>
    Friend Sub Init()

        Dim ImagePath As String
        Dim dlg As Form

        AllowFormSkin = True

        If IsLiberty() Then
            CtlIPTCEdit.InitLiberty()
            btnLiberty.Visible = True  'Event Evangelism button
        Else
            btnLiberty.Visible = False  'Event Evangelism button
        End If

        pImage = PropPreviewLoad()
        If pImage Is Nothing Then
            XtraMessageBox.Show("No current image.")
            Exit Sub
        End If
        ImagePath = pImage.sFullPath

        dlg = Me
        LoadWindowPosition(dlg, True)

        ' Maps TabMode to a tab index: ImageInfo 0, IPTC 1, GPSTag 2. Any other value opens tab 3.
        Select Case TabMode
            Case eSection.ImageInfo
                tabgroupImageData.SelectedTabPageIndex = 0
            Case eSection.IPTC
                tabgroupImageData.SelectedTabPageIndex = 1
            Case eSection.GPSTag
                tabgroupImageData.SelectedTabPageIndex = 2
            Case Else
                tabgroupImageData.SelectedTabPageIndex = 3
        End Select

        ' The first load passes Reload False. Apply and Previous pass True for later loads.
        PropsDialogLoad(pImage, False)
        PropsSetStatus(pImage)
        LoadPreviewImage(ctlImagePreview, pImage)

    End Sub

    ''' <summary>
    ''' Fills every tab from one image. The parameter pImage hides the form field of the same name,
    ''' so everything here uses the image the caller passed. Errors from the GPS block and the
    ''' history tab are reported separately so the rest still loads. Any other error ends the load
    ''' through the outer handler.
    ''' </summary>
    Private Sub PropsDialogLoad(ByRef pImage As clImage, Optional ByVal Reload As Boolean = False)
        Dim i As Integer
        Dim FileInfo As FileInfo
        Dim FileSize As Long
        Dim FileSizeLabel As String
        Dim ISOValue As Integer
        Dim ApertureString As String
        Dim UserString As String
        Dim FL As Double
        Dim Distance2Subject As Double
        Dim FOV As Double


        Try
            If File.Exists(pImage.sFullPath) Then
                FileInfo = New FileInfo(pImage.sFullPath)
                FileSize = FileInfo.Length
                ' Kilobytes are rounded to whole numbers with group separators: 2,500,000 bytes
                ' gives 2441.4 and shows "2,441 KB on disk.". A file under 512 bytes rounds to
                ' zero, and this format prints zero as an empty string.
                FileSizeLabel = Format(FileSize / 1024, "#,###,###") & " KB on disk."

                lblFullPath.Text = pImage.sFullPath
            Else
                ' A missing file exits before any metadata is read, so labels from an earlier
                ' image remain on the other tabs.
                lblWidth.Text = "Image file not found."
                lblFullPath.Text = pImage.sFullPath
                Exit Sub

            End If


            'Try to load the imageinfo from DB.  
            'If everything else fails, try to load the thumbnail and use standard information
            'Get EXIF Data if available
            i = pImage.MetaLoad(DP.DPDB.dbSession, False, True, False, True)
            ' Only the three listed makes change the button caption. Any other CameraMake value
            ' keeps its previous caption.
            Select Case CInt(pImage.CameraMake)
                Case clImage.eCameraMake.CameraMake_Canon
                    btnCF.Text = "CF"
                Case clImage.eCameraMake.CameraMake_Nikon
                    btnCF.Text = "Shutter"
                Case clImage.eCameraMake.CameraMake_Other
                    btnCF.Text = "N/A"
            End Select

            ' A nonzero MetaLoad result, missing Meta or missing EXIF all take this first branch.
            ' That leaves the next ElseIf condition already covered.
            If i <> 0 OrElse pImage.Meta Is Nothing OrElse pImage.Meta.HasEXIF = False Then
                lblWidth.Text = "No shooting data found. Image uses " & FileSizeLabel & "."
            ElseIf Not pImage.Meta Is Nothing AndAlso pImage.Meta.HasEXIF = False Then
                lblWidth.Text = "No EXIF Resolution Data Found."
            Else
                ' Both sides of And are evaluated. A zero or negative size in either dimension
                ' falls back to the "not stored" text.
                If pImage.Meta.Width > 0 And pImage.Meta.Height > 0 Then
                    lblWidth.Text = Trim(Str(pImage.Meta.Width)) & " x " & Trim(Str(pImage.Meta.Height)) & " pixels. It uses " & FileSizeLabel
                Else
                    lblWidth.Text = "Image resolution not stored with image" & Chr(13) & "It uses " & FileSizeLabel
                End If
            End If

            ' Bindings are cleared so that the text assigned below is not driven by any earlier
            ' data binding on these labels.
            lblEXIFArtist.DataBindings.Clear()
            lblEXIFCopyright.DataBindings.Clear()
            lblEXIFDescription.DataBindings.Clear()
            lblOrigDate.DataBindings.Clear()

            If pImage.Meta IsNot Nothing AndAlso pImage.Meta.HasEXIF Then

                SetLabel(lblEXIFArtist, pImage.Meta.EXIF.Artist)
                SetLabel(lblEXIFCopyright, pImage.Meta.EXIF.Copyright)
                SetLabel(lblEXIFDescription, pImage.Meta.EXIF.Description)
                If Not (pImage.Meta.EXIF.DateTime Is Nothing) Then
                    lblOrigDate.Text = pImage.Meta.EXIF.DateTime.ToString
                End If
                If exifCode.displayNormalRational(pImage.Meta.EXIF.ShutterSpeed) <> "" Then
                    lblShutterSpeed.Text = exifCode.displayNormalRational(pImage.Meta.EXIF.ShutterSpeed) & "s"
                Else
                    lblShutterSpeed.Text = "unknown"
                End If
                If exifCode.displayRational(pImage.Meta.EXIF.FStop) <> "" Then
                    ApertureString = "f" & exifCode.displayRational(pImage.Meta.EXIF.FStop)
                Else
                    ApertureString = "unknown"
                End If
                If exifCode.displayExposureProgram(CType(pImage.Meta.EXIF.Program, exifCode.ExposureProgram)) <> "" Then

                    lblAperture.Text = ApertureString & ", " & exifCode.displayExposureProgram(CType(pImage.Meta.EXIF.Program, exifCode.ExposureProgram))
                Else
                    lblAperture.Text = ApertureString
                End If
                lblSharpening.Text = pImage.Meta.EXIF.Sharpen
                lblQuality.Text = pImage.Meta.EXIF.Quality
                If pImage.Meta.EXIF.NR <> "" Then
                    lblNR.Text = pImage.Meta.EXIF.NR
                Else
                    lblNR.Text = ""
                End If


                'Populate lblWb with WB name + bias number
                If pImage.Meta.EXIF.WB <> "" Then
                    lblWB.Text = pImage.Meta.EXIF.WB & " " & Str(pImage.Meta.EXIF.WBAdj)
                    ' Applies only to models whose name starts with the D1 prefix checked here,
                    ' when the white balance starts with AUTO or PRESET.
                    If (UCase(Strings.Left(pImage.Meta.EXIF.WB, 4)) = "AUTO" Or UCase(Strings.Left(pImage.Meta.EXIF.WB, 6)) = "PRESET") AndAlso UCase(Strings.Left(pImage.Meta.EXIF.Model, 8)) = "NIKON D1" Then
                        If pImage.Meta.EXIF.BiasArray_RBias > 1.8 And pImage.Meta.EXIF.BiasArray_BBias > 0 Then
                            ' Converts the red bias to a colour temperature. For an RBias of 2.0,
                            ' CInt gives 2, (2 - 2) * 5000 + 4500 = 4500, and the format appends a
                            ' literal K to give "4500K". CInt rounds half to even, so 2.5 also
                            ' gives 2.
                            ISOValue = (CInt(pImage.Meta.EXIF.BiasArray_RBias) - 2) * 5000 + 4500
                            lblWB.Text = lblWB.Text & " or " & Format(ISOValue, "####K")
                        End If
                    End If
                Else
                    lblWB.Text = "unknown"
                End If
                lblColor.Text = pImage.Meta.EXIF.PrintColorSpace
                SetLabel(txtVRInfo, pImage.Meta.EXIF.VRInfo)
                SetLabel(txtHighISONR, pImage.Meta.EXIF.HighISONR)
                lblFocusMode.Text = pImage.Meta.EXIF.FocusMode
                lblAFSensor.Text = pImage.Meta.EXIF.AFPos
                lblDPI.Text = exifCode.displayRational(pImage.Meta.EXIF.DPI)
                If pImage.Meta.EXIF.lFComp.Numerator <> 0 Then
                    txtFComp.Text = exifCode.displayRational(pImage.Meta.EXIF.lFComp)
                Else
                    txtFComp.Text = "None/Unk"
                End If

                ' DLight codes 1, 3 and 5 map to Low, Norm and High. Zero and every other code
                ' show Off/Unk.
                Select Case pImage.Meta.EXIF.DLight
                    Case 1 : txtDLight.Text = "Low"
                    Case 3 : txtDLight.Text = "Norm"
                    Case 5 : txtDLight.Text = "High"
                    Case Else : txtDLight.Text = "Off/Unk"
                End Select

                lblTone.Text = CStr(pImage.Meta.EXIF.Tone)

                lblHue.Text = Format(pImage.Meta.EXIF.Hue, "")

                lblMeteringMode.Text = exifCode.displayMeteringMode(pImage.Meta, pImage.Meta.EXIF.MeteringMode)
                lblFlash.Text = exifCode.displayNikonFlash(pImage.Meta)

                If exifCode.displayRational(pImage.Meta.EXIF.FocalLength) <> "" Then
                    lblFocalLength.Text = exifCode.displayRational(pImage.Meta.EXIF.FocalLength) & "mm"
                Else
                    lblFocalLength.Text = "unknown"
                End If

                ' The standard ISO tag takes precedence. NikonISO is used only when ISO is not
                ' positive.
                If pImage.Meta.EXIF.ISO > 0 Then
                    lblISO.Text = exifCode.displayLong(pImage.Meta.EXIF.ISO)
                ElseIf pImage.Meta.EXIF.NikonISO > 0 Then
                    lblISO.Text = exifCode.displayShort(pImage.Meta.EXIF.NikonISO)
                Else
                    lblISO.Text = "unknown"
                End If
                If pImage.Meta.EXIF.EComp.Numerator <> 0 Then
                    lblExposureComp.Text = exifCode.displayRational(pImage.Meta.EXIF.EComp)
                Else
                    lblExposureComp.Text = "(none)"
                End If
                ' Both parts must be nonzero. A zero denominator or zero numerator leaves the
                ' label blank.
                If pImage.Meta.EXIF.ExposureDiff.Denominator <> 0 And pImage.Meta.EXIF.ExposureDiff.Numerator <> 0 Then
                    lblEDiff.Text = exifCode.displayRational(pImage.Meta.EXIF.ExposureDiff)
                Else
                    lblEDiff.Text = ""
                End If

                If Not (pImage.Meta Is Nothing) Then
                    UserString = pImage.Meta.EXIF.Make
                    If pImage.Meta.EXIF.Model <> "" Then
                        UserString = UserString & ", " & pImage.Meta.EXIF.Model
                        If pImage.Meta.EXIF.CameraVersion <> "" Then
                            UserString = UserString & ", " & CStr(pImage.Meta.EXIF.CameraVersion)
                        End If
                    End If
                Else
                    UserString = ""
                End If

                lblCamera.Text = UserString

                lblLensInfo.Text = exifCode.displayLensInfo(pImage.Meta)
                ' The numeric serial wins when positive. Otherwise a string serial is used, which
                ' btnCF_Click may have filled from the shutter-count lookup.
                If pImage.Meta.EXIF.SerialNumber > 0 Then
                    lblSerialNumber.Text = Str(pImage.Meta.EXIF.SerialNumber)
                ElseIf pImage.Meta.EXIF.SerialNumberString IsNot Nothing AndAlso pImage.Meta.EXIF.SerialNumberString <> "" Then
                    lblSerialNumber.Text = pImage.Meta.EXIF.SerialNumberString
                Else
                    lblSerialNumber.Text = ""
                End If
                SetLabel(lblOwner, pImage.Meta.EXIF.OwnerName)

                If pImage.Meta.EXIF.NikonDistance > 0 Then
                    ' Divides the raw distance by 2.54 and then by 12 to get the feet shown on the
                    ' label. For example, 305 gives about 10.0 feet and a displayed range of 9.0
                    ' to 11.0.
                    Distance2Subject = pImage.Meta.EXIF.NikonDistance / 2.54 / 12.0
                    ' Angle in radians from the focal length. At 50 mm, 16 / 100 = 0.16, Atan
                    ' gives about 0.1587, and doubling gives about 0.317. Times 10 feet, that
                    ' shows an image height of about 3.17 feet.
                    FL = 2 * Atan(16 / (2 * (pImage.Meta.EXIF.FocalLength.Numerator / pImage.Meta.EXIF.FocalLength.Denominator)))
                    FOV = FL * Distance2Subject
                    lblDistance.Text = "Subject distance range: " & Format(Distance2Subject * 0.9, "###.#") & " - " & Format(Distance2Subject * 1.1, "###.#") & " feet. Image height is about: " & Format(FOV, "##.##") & " feet."
                Else
                    lblDistance.Text = ""
                End If
            Else
                ' Without EXIF, only these six fields are cleared. The other EXIF labels keep
                ' whatever they showed before.
                lblOwner.Text = ""
                lblDistance.Text = ""
                lblAFSensor.Text = ""
                lblFocusMode.Text = ""
                txtHighISONR.Text = ""
                txtVRInfo.Text = ""
            End If
            If lblDistance.Text = "" Then lblDistance.Text = ""

            Try
                ' Has its own Try so a fault in the GPS fields is reported without stopping the
                ' IPTC, history and all-data steps that follow.
                If pImage.Meta IsNot Nothing AndAlso pImage.Meta.GPS.HasGPS Then
                    With pImage.Meta
                        lblLongitude.Text = Format(.GPS.GPSLongitude, "####.###") & " degrees."
                        lblLatitude.Text = Format(.GPS.GPSLatitude, "####.###") & " degrees."

                        lblAltitude.Text = Format(.GPS.GPSAltitude, "#####") & " meters."

                        ' Satellite and datum labels are assigned only when the tag has text.
                        ' Otherwise the text they already show is left as it is.
                        If Not .GPS.sGPSSatellites Is Nothing AndAlso .GPS.sGPSSatellites <> "" Then
                            lblSatelites.Text = .GPS.sGPSSatellites
                        End If

                        If Not .GPS.sGPSMapDatum Is Nothing AndAlso .GPS.sGPSMapDatum <> "" Then
                            lblDatum.Text = .GPS.sGPSMapDatum
                        End If

                        txtGPSDirection.Text = ""
                        txtGPSDirectionRef.Text = ""

                        If Not .GPS.sGPSImageDirectionRef Is Nothing AndAlso .GPS.sGPSImageDirectionRef <> "" Then
                            ' Only T or M references, in either case, get a name. Any other value
                            ' leaves the field blank because it was cleared just above.
                            Select Case .GPS.sGPSImageDirectionRef
                                Case "T", "t" : txtGPSDirectionRef.Text = "True"
                                Case "M", "m" : txtGPSDirectionRef.Text = "Magnetic"
                            End Select
                        End If

                        ' The direction is shown only for a positive denominator, so a zero
                        ' denominator is never divided.
                        If .GPS.lGPSImageDirection.Denominator > 0 Then
                            txtGPSDirection.Text = exifCode.displayRational(.GPS.lGPSImageDirection)
                        End If
                    End With
                Else
                    lblAltitude.Text = "(none recorded)"
                    lblLongitude.Text = "(none recorded)"
                    lblLatitude.Text = "(none recorded)"
                End If
            Catch ex As Exception
                dpEx(ex, "GPS data missing", False)
            End Try

            ' Non-Pro licences still load the IPTC data, always with the second flag True, but the
            ' editor is disabled.
            If SPLicense.IsPro Then
                initialMetaData = pImage.Meta 'Save this, as IPTC validation can affect the image info
                ' The IPTC check result decides only the second LoadImageInfo argument: False when
                ' the check passes, True when it fails.
                If exifCode.IPTCisOkay(pImage.sFullPath) Then
                    CtlIPTCEdit.LoadImageInfo(pImage, False, False, False, Reload)
                Else
                    CtlIPTCEdit.LoadImageInfo(pImage, True, False, False, Reload)

                End If
                CtlIPTCEdit.Enabled = True
            Else
                CtlIPTCEdit.Enabled = False
                CtlIPTCEdit.LoadImageInfo(pImage, True, False, False, Reload)
            End If

            btnICCProfile.Visible = True
            Try
                LoadHistoryTab(pImage)
            Catch ex As Exception

                dpEx(ex, "Failed to Load History Tab for image: " & pImage.sFullPath, False)
            End Try

            ' The HTML dump is built only while its group is visible.
            If groupAllData.Visible = True Then
                SetAllData(pImage)
            End If
        Catch ex As Exception
            dpEx(ex, "Error loading properties for new image", True)


        End Try


    End Sub
    ''' <summary>
    ''' Wraps the image's HTML dump in an HTML element and assigns it to the browser control. It
    ''' then polls DocumentText until it reads back the same string, giving up after 101 checks.
    ''' </summary>
    Private Sub SetAllData(ByVal pImage As clImage)
        Dim ace As Integer = 0

        Dim strHtml As String
        ' Script errors from the generated HTML are suppressed so they do not raise browser
        ' dialogs while the page loads.
        htmlAllData.ScriptErrorsSuppressed = True
        strHtml = "<HTML>" & pImage.ShowAllData("HTML") & "</HTML>"

        htmlAllData.DocumentText = strHtml
        Do Until htmlAllData.DocumentText = strHtml
            ace = ace + 1
            If ace > 100 Then Exit Sub
        Loop


    End Sub
    ''' <summary>
    ''' Sets both the text and the tooltip, so long values stay readable on narrow labels. Nothing
    ''' gives empty text with the tooltip "no data". An empty string gives empty text and an empty
    ''' tooltip. It takes any Control, so text boxes such as txtVRInfo use it too.
    ''' </summary>
    Private Sub SetLabel(ByVal ourLabel As Windows.Forms.Control, ByVal ourText As String)
        If Not ourText Is Nothing Then
            ourLabel.Text = ourText
            ToolTip1.SetToolTip(ourLabel, ourText)
        Else
            ourLabel.Text = ""
            ToolTip1.SetToolTip(ourLabel, "no data")
        End If

    End Sub

End Class
