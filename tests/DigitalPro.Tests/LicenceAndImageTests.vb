Imports DigitalPro
Imports System.Windows.Forms
Imports DevExpress.Xpo
Imports DevExpress.Data.Filtering

' The licence and edition checks (dpcode.dll's stand-in refuses), and the image jobs of the main window that rest on them.
<Collection("Catalog")>
Public Class LicenceAndImageTests
    Public Sub New()
        CatalogTests.Open()
    End Sub

    ' Runs the action, closing each message box that the code shows meanwhile (the first start's missing layouts, a
    ' refused serial); returns their captions.
    Friend Shared Function Answering(ByVal action As Action) As List(Of String)
        Dim captions As New List(Of String)
        Using t As New Timer With {.Interval = 300}
            AddHandler t.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
                                       If f.GetType.Name = "MessageBoxForm" Then captions.Add(f.Text) : f.Close()
                                   Next
                               End Sub
            t.Start()
            action()
        End Using
        Return captions
    End Function

    ' The main window as Main starts it (cache, imaging, Init).
    Friend Shared Sub StartMain()
        If dpImaging.pubCache Is Nothing Then
            DP.dpAppSettings.sPreviewDir = Path.Combine(Path.GetTempPath(), "DigitalPro.Tests.previews")
            dpImaging.pubCache = New clICache
        End If
        If resCode.fMain Is Nothing Then
            resCode.fMain = New frmMain
            resCode.gStats = New Stats()
            dpImaging.Init()
            Answering(AddressOf resCode.fMain.Init)
        End If
    End Sub

    ' The main window showing a new folder that holds one camera JPEG with EXIF and IPTC (made with exiftool), its cell
    ' selected.
    Friend Shared Function ShowCameraJpeg(Optional ByVal sName As String = "beach.jpg") As String
        StartMain()
        Dim sDir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N"))).FullName
        Dim sFile As String = Path.Combine(sDir, sName)
        Using bmp As New Drawing.Bitmap(1600, 1200)
            Drawing.Graphics.FromImage(bmp).FillRectangle(Drawing.Brushes.SteelBlue, 0, 0, 800, 1200)
            bmp.Save(sFile, Drawing.Imaging.ImageFormat.Jpeg)
        End Using
        ExifTool("-overwrite_original -Make=NIKON -DateTimeOriginal=""2012:06:01 10:00:00"" -Keywords=sea -Caption-Abstract=Beach", sFile)
        resCode.fMain.pubImages.DisplayFolder(sDir, True, True, True)
        For i As Integer = 1 To 20 : Application.DoEvents() : Threading.Thread.Sleep(50) : Next
        resCode.fMain.pubImages.ImgList.SelectCell(0, 1)
        Return sFile
    End Function

    ' The templates (submissions, and the web gallery's, whose folder the submission forms need) in the working folder,
    ' as the README's start line copies them there.
    Friend Shared Sub CopyTemplates()
        Dim sFrom As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "templates")
        For Each f As String In Directory.GetFiles(sFrom, "*", SearchOption.AllDirectories)
            Dim sTo As String = Path.Combine(DP.dpAppSettings.sWorkingDir, "templates", f.Substring(sFrom.Length + 1))
            Directory.CreateDirectory(Path.GetDirectoryName(sTo))
            File.Copy(f, sTo, True)
        Next
    End Sub

    Private Shared Function ExifTool(ByVal sArgs As String, ByVal sFile As String) As String
        Dim p As Process = Process.Start(New ProcessStartInfo("exiftool", sArgs & " """ & sFile & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim s As String = p.StandardOutput.ReadToEnd
        p.WaitForExit()
        Return s.Trim
    End Function

    ' A made-up serial, and one left empty, are refused: the dialog says so and stays open, and no licensee is kept.
    <Fact>
    Public Sub MadeUpSerialIsRefused()
        For Each sSerial As String In {"ABCD-1234-EFGH-5678", ""}
            Dim dlg As New frmLicense
            dlg.Show()
            dlg.txtUserName.Text = "Test User"
            dlg.txtSN(0).Text = sSerial
            Assert.Contains("Invalid License", Answering(AddressOf dlg.btnOkay.PerformClick))
            Assert.True(dlg.Visible)
            Assert.NotEqual("Test User", DP.SPLicense.UserName)
            dlg.Close()
        Next
    End Sub

    ' Without a licence the finder's Pro buttons stay hidden once the form is shown.
    <Fact>
    Public Sub FinderHidesProButtonsWithoutLicence()
        Dim finder As New frmFindImage
        finder.init()
        finder.Show()
        Application.DoEvents()
        Assert.True(finder.btnFind.Visible)
        Assert.False(finder.btnViewSQL.Visible)
        Assert.False(finder.btnSaveQuery.Visible)
        finder.Close()
    End Sub

    ' A caption typed in Image Properties and saved with OK is in the file and the catalog; the image keeps its keyword.
    <Fact>
    Public Sub CaptionIsSavedFromImageProperties()
        Dim sFile As String = ShowCameraJpeg()
        Dim props As New frmImageProperties
        ' Without Main's STA thread, loading asks for it in a message box.
        Answering(AddressOf props.Init)
        props.Show()
        props.SetTab(1)
        Application.DoEvents()
        ' Behind the edition check: without a Pro licence the IPTC editor is shown disabled.
        props.CtlIPTCEdit.Enabled = True
        Assert.Contains("sea", props.CtlIPTCEdit.lstIPTCKeywords.Items.Cast(Of String))
        props.CtlIPTCEdit.txtIPTCCaption.Focus()
        props.CtlIPTCEdit.txtIPTCCaption.Text = "Sunset over the bay"
        Answering(AddressOf props.OKButton.PerformClick)

        Assert.Equal("Sunset over the bay", ExifTool("-s3 -Caption-Abstract", sFile))
        Assert.Equal("sea", ExifTool("-s3 -Keywords", sFile))
        Dim image = New XPCollection(New Session(XpoDefault.DataLayer), GetType(imageDB.ImageMetaData),
                                     New BinaryOperator("FullPath", sFile)).Cast(Of imageDB.ImageMetaData).Single
        Assert.Equal("Sunset over the bay", image.IPTC.Caption)
        Assert.Equal("sea", CType(image.Keywords(0), imageDB.Keyword).KeywordName)
    End Sub

    ' Image > Lossless JPEG transforms > Clockwise turns the picture and keeps its EXIF and IPTC.
    <Fact>
    Public Sub LosslessRotateKeepsMetadata()
        Dim sFile As String = ShowCameraJpeg()
        Answering(AddressOf resCode.fMain.btnJPEGClockwise.PerformClick)
        Assert.Equal("1200x1600", ExifTool("-s3 -ImageSize", sFile))
        Assert.Equal("NIKON" & vbLf & "2012:06:01 10:00:00" & vbLf & "sea", ExifTool("-s3 -Make -DateTimeOriginal -Keywords", sFile))
    End Sub

    ' File > Submit Images with the default template: the image is resized, keeps its metadata, carries a visible
    ' watermark and is zipped, and the ZIP is mailed.
    <Fact>
    Public Sub SubmissionResizesWatermarksAndZips()
        CopyTemplates()
        Dim sFile As String = ShowCameraJpeg()
        Answering(AddressOf resCode.fMain.btnSubmitImages.PerformClick)
        Dim form As frmSubmission = Application.OpenForms.OfType(Of frmSubmission).Single
        form.txtWatermark.Text = "(c) Pat"
        form.chkZIPFile.Checked = True
        form.chkZIPEmail.Checked = True
        form.cConvertLocations.radioDestination.EditValue = "Sub-Folder"
        form.cConvertLocations.txtSubFolder.Text = "Submitted"
        ' The mail goes to the desktop's opener, here a script that keeps the mailto: address it is given.
        Dim sBin As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N"))).FullName
        Dim sMailto As String = Path.Combine(sBin, "mailto.txt"), sPath As String = Environment.GetEnvironmentVariable("PATH")
        File.WriteAllText(Path.Combine(sBin, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$@"" > '" & sMailto & "'" & vbLf)
        Process.Start("chmod", "+x '" & Path.Combine(sBin, "xdg-open") & "'").WaitForExit()
        Environment.SetEnvironmentVariable("PATH", sBin & ":" & sPath)
        Try
            Answering(AddressOf form.OKButton.PerformClick)
            For i As Integer = 1 To 50
                If File.Exists(sMailto) Then Exit For
                Threading.Thread.Sleep(100)
            Next
        Finally
            Environment.SetEnvironmentVariable("PATH", sPath)
        End Try
        Assert.Contains(".zip", File.ReadAllText(sMailto))

        Dim sDir As String = Path.Combine(Path.GetDirectoryName(sFile), "Submitted")
        Dim sOut As String = Path.Combine(sDir, "beach.jpg")
        Assert.Equal("1024x768", ExifTool("-s3 -ImageSize", sOut))
        Assert.Equal("NIKON" & vbLf & "sea", ExifTool("-s3 -Make -Keywords", sOut))
        ' White text in the black lower right corner.
        Using bmp As New Drawing.Bitmap(sOut)
            Assert.True(Enumerable.Range(700, 300).Any(Function(x) bmp.GetPixel(x, 720).GetBrightness > 0.9))
        End Using
        Using zip As New ICSharpCode.SharpZipLib.Zip.ZipFile(Directory.GetFiles(sDir).Single(Function(f) f.EndsWith(".zip")))
            Assert.NotNull(zip.GetEntry("beach.jpg"))
        End Using
    End Sub

    ' The properties of the selected image name that image's file.
    <Fact>
    Public Sub PropertiesNameTheSelectedImage()
        Dim sFile As String = ShowCameraJpeg()
        dpImaging.Properties("")
        Assert.Equal(sFile, dpImaging.gImageFileName)
    End Sub

    ' File > Submit Images with the sharpen amount box cleared: the settings are read, the empty box as 0.
    <Fact>
    Public Sub SubmissionReadsAClearedNumberBoxAsZero()
        CopyTemplates()
        ShowCameraJpeg()
        Answering(AddressOf resCode.fMain.btnSubmitImages.PerformClick)
        Dim form As frmSubmission = Application.OpenForms.OfType(Of frmSubmission).Single
        form.txtSharpenAmount.Text = ""
        Try
            Assert.Equal(0, Submissions.GetSubmission(form).lSharpenAmount)
        Finally
            form.Close()
        End Try
    End Sub

    ' File > Convert wizard: its formats are listed, and a run to TIFF fills its default sub-folder with compressed TIFFs
    ' that keep the metadata.
    <Fact>
    Public Sub ConvertWizardWritesTiffsIntoItsSubFolder()
        CopyTemplates()
        Dim sFile As String = ShowCameraJpeg()
        Answering(AddressOf resCode.fMain.btnSubmitWizard.PerformClick)
        Dim wizard As frmConvertRaw = Application.OpenForms.OfType(Of frmConvertRaw).Single
        Assert.Equal({"JPEG", "TIFF"}, wizard.lstFileFormats.Items.Cast(Of Object).Select(Function(i) i.ToString))
        wizard.lstFileFormats.SelectedIndex = Submissions.DP_Image_Format.DP_TIFF_RGB
        Dim nextButton As Button = wizard.wizConvertRaw.Controls.OfType(Of Button).Single(Function(b) b.Text = "Next >")
        While wizard.wizConvertRaw.SelectedPage IsNot wizard.pgEnd
            If wizard.wizConvertRaw.SelectedPage Is wizard.pgGo Then wizard.cConvertLocations.radioDestination.EditValue = "Sub-Folder"
            Answering(AddressOf nextButton.PerformClick)
        End While
        wizard.Close()

        Dim sOut As String = Path.Combine(Path.GetDirectoryName(sFile), "Converted", "beach.tif")
        Assert.Equal("Adobe Deflate" & vbLf & "NIKON" & vbLf & "2012:06:01 10:00:00" & vbLf & "sea",
                     ExifTool("-s3 -Compression -Make -DateTimeOriginal -Keywords", sOut))
    End Sub

    ' Deleting a found image with the dialog's default, removal from the view only, leaves its file and sidecar on disk.
    <Fact>
    Public Sub RemovingAFoundImageFromTheViewKeepsItsFiles()
        Dim sFile As String = ShowCameraJpeg()
        Dim sSidecar As String = Path.ChangeExtension(sFile, ".lzn")
        File.WriteAllText(sSidecar, "edits")
        Dim meta As New imageDB.ImageMetaData(DP.DPDB.dbSession)
        meta.FullPath = sFile
        meta.Save()
        resCode.fMain.pubImages.DisplayImages(New XPCollection(DP.DPDB.dbSession, GetType(imageDB.ImageMetaData), New BinaryOperator("FullPath", sFile)), "Search", "Image Finder")
        For i As Integer = 1 To 20 : Application.DoEvents() : Threading.Thread.Sleep(50) : Next
        resCode.fMain.pubImages.ImgList.SelectCell(0, 1)
        Using t As New Timer With {.Interval = 300}
            AddHandler t.Tick, Sub() Application.OpenForms.OfType(Of dpConfirmDelete).ToList.ForEach(Sub(f) f.btnOkay.PerformClick())
            t.Start()
            resCode.fMain.pubImages.DeleteSelected(False)
        End Using
        Assert.True(File.Exists(sFile))
        Assert.True(File.Exists(sSidecar))
    End Sub

End Class
