Imports DigitalPro
Imports System.Drawing
Imports System.Windows.Forms
Imports DevExpress.Xpo
Imports DevExpress.Data.Filtering

' The main window's jobs on the images it shows: the light table filled from the File Cabinet, a re-created thumbnail,
' delete, the external editor, a submission's web gallery, and Travel & Return.
<Collection("Catalog")>
Public Class MainWindowJobTests
    Public Sub New()
        CatalogTests.Open()
    End Sub

    Private Shared Function NewFolder(ByVal sName As String) As String
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "DP " & Guid.NewGuid.ToString("N"), sName)).FullName
    End Function

    ' A JPEG of one colour.
    Private Shared Function NewJpeg(ByVal sFolder As String, ByVal sName As String, ByVal c As Color) As String
        Dim sPath As String = Path.Combine(sFolder, sName)
        Using bmp As New Bitmap(640, 480)
            Graphics.FromImage(bmp).Clear(c)
            bmp.Save(sPath, Imaging.ImageFormat.Jpeg)
        End Using
        Return sPath
    End Function

    Private Shared Sub Pump(ByVal iMilliseconds As Integer)
        For i As Integer = 1 To iMilliseconds \ 50
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Next
    End Sub

    Private Shared Function Catalogued(ByVal sFile As String) As Integer
        Return New XPCollection(New Session(XpoDefault.DataLayer), GetType(imageDB.ImageMetaData), New BinaryOperator("FullPath", sFile)).Count
    End Function

    ' Main's start; then, with a new folder as the File Cabinet, its view chosen and a double-click on its shoot folder
    ' (a red and a blue JPEG). Returns the shoot folder.
    Private Shared Function ShowShoot() As String
        LicenceAndImageTests.StartMain()
        resCode.fMain.Show()
        Dim sShoot As String = NewFolder("Shoot 1")
        NewJpeg(sShoot, "Red.jpg", Color.Red)
        NewJpeg(sShoot, "Blue.jpg", Color.Blue)
        dpUtil.FC.Location = Path.GetDirectoryName(sShoot)
        resCode.fMain.ctlFileImages.btnShowFC.PerformClick()
        Dim tree As LogicNP.FolderViewControl.FolderView = resCode.fMain.ctlFileImages.folderTree
        Assert.True(tree.SelectNode(sShoot, True))
        GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(tree, {EventArgs.Empty})
        Pump(3000)
        Return sShoot
    End Function

    ' The light table shows a thumbnail of each image of the folder, in name order and drawn in its colours, and the
    ' images are in the catalog.
    <Fact>
    Public Sub FileCabinetFolderFillsTheLightTable()
        Dim sShoot As String = ShowShoot()
        Dim grid As AxIMGLISTLib.AxImgList = resCode.fMain.cLightTable.ImgList
        Assert.Equal(2, grid.CellTotal)
        Using shot As New Bitmap(grid.Width, grid.Height)
            grid.DrawToBitmap(shot, New Rectangle(Point.Empty, grid.Size))
            Dim row As Color() = Enumerable.Range(0, shot.Width).Select(Function(x) shot.GetPixel(x, shot.Height * 2 \ 3)).ToArray
            Dim iBlue As Integer = Array.FindIndex(row, Function(c) c.B > 200 AndAlso c.R < 50)
            Dim iRed As Integer = Array.FindIndex(row, Function(c) c.R > 200 AndAlso c.B < 50)
            Assert.InRange(iBlue, 0, iRed - 1)
        End Using
        Assert.Equal(1, Catalogued(Path.Combine(sShoot, "Red.jpg")))
        Assert.Equal(1, Catalogued(Path.Combine(sShoot, "Blue.jpg")))
    End Sub

    ' Image > Re-create Thumbnail(s) on an image whose file has changed: its cell shows the new picture at once.
    <Fact>
    Public Sub RecreatedThumbnailShowsAtOnce()
        Dim sShoot As String = ShowShoot()
        NewJpeg(sShoot, "Red.jpg", Color.Lime)
        Dim grid As AxIMGLISTLib.AxImgList = resCode.fMain.cLightTable.ImgList
        grid.SelectCell(1, 1)
        resCode.fMain.btnRecreateThumbnail.PerformClick()
        Pump(500)
        Using shot As New Bitmap(grid.Width, grid.Height)
            grid.DrawToBitmap(shot, New Rectangle(Point.Empty, grid.Size))
            Dim row As Color() = Enumerable.Range(0, shot.Width).Select(Function(x) shot.GetPixel(x, shot.Height * 2 \ 3)).ToArray
            Assert.Contains(row, Function(c) c.G > 200 AndAlso c.R < 50 AndAlso c.B < 50)
            Assert.DoesNotContain(row, Function(c) c.R > 200 AndAlso c.G < 50 AndAlso c.B < 50)
        End Using
    End Sub

    ' Delete on the selected image, confirmed: the file goes to the trash, its cell and its catalog entry go.
    <Fact>
    Public Sub DeleteMovesTheSelectedImageToTheTrash()
        Dim sFile As String = Path.Combine(ShowShoot(), "Blue.jpg")
        resCode.fMain.pubImages.ImgList.SelectCell(0, 1)
        CatalogJobTests.Answer("Yes")
        resCode.fMain.btnDeleteLarge.PerformClick()
        Dim sTrash As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Trash")
        Dim sInfo As String = Directory.GetFiles(Path.Combine(sTrash, "info")).Single(Function(f) File.ReadAllText(f).Contains("Path=" & Uri.EscapeUriString(sFile) & vbLf))
        Assert.True(File.Exists(Path.Combine(sTrash, "files", Path.GetFileNameWithoutExtension(sInfo))))
        Assert.False(File.Exists(sFile))
        Assert.Equal(1, resCode.fMain.pubImages.ImgList.CellTotal)
        Assert.Equal(0, Catalogued(sFile))
    End Sub

    ' Delete on an image with a LightZone sidecar, confirmed: the sidecar goes to the trash with it.
    <Fact>
    Public Sub DeleteMovesTheSidecarToTheTrash()
        Dim sSidecar As String = Path.Combine(ShowShoot(), "Blue.lzn")
        File.WriteAllText(sSidecar, "edits")
        resCode.fMain.pubImages.ImgList.SelectCell(0, 1)
        CatalogJobTests.Answer("Yes")
        resCode.fMain.btnDeleteLarge.PerformClick()
        Dim sTrash As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Trash")
        Assert.False(File.Exists(sSidecar))
        Assert.Contains(Directory.GetFiles(Path.Combine(sTrash, "info")), Function(f) File.ReadAllText(f).Contains("Path=" & Uri.EscapeUriString(sSidecar) & vbLf))
    End Sub

    ' Edit > Editor 1 on the selected image starts the editor set for it on the image's file.
    <Fact>
    Public Sub EditorIsStartedOnTheSelectedImage()
        Dim sFile As String = LicenceAndImageTests.ShowCameraJpeg()
        Dim sDir As String = Path.GetDirectoryName(sFile)
        Dim sEditor As String = Path.Combine(sDir, "editor.sh")
        File.WriteAllText(sEditor, "#!/bin/sh" & vbLf & "echo ""$1"" > """ & Path.Combine(sDir, "edited.txt") & """" & vbLf)
        Process.Start("chmod", "+x """ & sEditor & """").WaitForExit()
        PSUtil.PS.SetEditorLocation(1, sEditor)
        resCode.fMain.cLightTable.btnEditEditor1.PerformClick()
        Pump(1000)
        Assert.Equal(sFile, File.ReadAllText(Path.Combine(sDir, "edited.txt")).Trim)
    End Sub

    ' File > Submit Images with Web Gallery on, for an image named as a camera names it: the gallery's start page shows
    ' the image's thumbnail and links its page, which shows the image and its IPTC caption.
    <Fact>
    Public Sub SubmissionMakesAWebGallery()
        LicenceAndImageTests.CopyTemplates()
        Dim sFile As String = LicenceAndImageTests.ShowCameraJpeg("IMG_0001.JPG")
        LicenceAndImageTests.Answering(AddressOf resCode.fMain.btnSubmitImages.PerformClick)
        Dim form As frmSubmission = Application.OpenForms.OfType(Of frmSubmission).Single
        form.chkWebPages.Checked = True
        form.cConvertLocations.radioDestination.EditValue = "Sub-Folder"
        form.cConvertLocations.txtSubFolder.Text = "Gallery"
        LicenceAndImageTests.Answering(AddressOf form.OKButton.PerformClick)

        Dim sDir As String = Path.Combine(Path.GetDirectoryName(sFile), "Gallery")
        Assert.Contains("<a href=""IMG_0001.htm""><img src=""IMG_0001-thumb.jpg""", File.ReadAllText(Path.Combine(sDir, "index.htm")))
        Using thumb As Image = Image.FromFile(Path.Combine(sDir, "IMG_0001-thumb.jpg"))
            Assert.Equal(200, thumb.Width)
        End Using
        Dim sPage As String = File.ReadAllText(Path.Combine(sDir, "IMG_0001.htm"))
        Assert.Contains("<img src=""IMG_0001.JPG""", sPage)
        Assert.Contains("Beach<br>2012:06:01 10:00:00", sPage)
    End Sub

    ' Catalog > Restore, then Priority 2 on the selected image: it lands on that image's row of the restored catalog,
    ' where the image has another object id (there the two images' rows trade places).
    <Fact>
    Public Sub PriorityAfterRestoreLandsOnTheSelectedImage()
        Dim sShoot As String = ShowShoot()
        Dim sBlue As String = Path.Combine(sShoot, "Blue.jpg"), sRed As String = Path.Combine(sShoot, "Red.jpg")
        Dim sBackup As String = Path.Combine(sShoot, "Backup.db")
        File.Copy(Path.Combine(clDB.dbFolder, "DigitalPro_Catalog.db"), sBackup)
        Using backup As New Session With {.ConnectionString = DB.SQLiteConnectionProvider.GetConnectionString(sBackup)}
            Dim blue = backup.FindObject(Of imageDB.ImageMetaData)(New BinaryOperator("FullPath", sBlue))
            Dim red = backup.FindObject(Of imageDB.ImageMetaData)(New BinaryOperator("FullPath", sRed))
            blue.FullPath = "" : blue.Save()
            red.FullPath = sBlue : red.Save()
            blue.FullPath = sRed : blue.Save()
        End Using
        ' The restore's file dialog gets the backup.
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               Dim dialog As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) TypeOf f.AcceptButton Is Button)
                               If dialog Is Nothing Then Exit Sub
                               t.Stop()
                               dialog.Controls.OfType(Of ComboBox).Single(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = sBackup
                               CType(dialog.AcceptButton, Button).PerformClick()
                           End Sub
        t.Start()
        resCode.fMain.mnuDBRestore.PerformClick()

        resCode.fMain.pubImages.ImgList.SelectCell(0, 1)
        resCode.fMain.btnPriority2.PerformClick()
        Dim restored As New Session(XpoDefault.DataLayer)
        Assert.Equal("2", restored.FindObject(Of imageDB.ImageMetaData)(New BinaryOperator("FullPath", sBlue)).IPTC.Urgency)
        Assert.NotEqual("2", restored.FindObject(Of imageDB.ImageMetaData)(New BinaryOperator("FullPath", sRed)).IPTC.Urgency)
    End Sub

    ' Tools > Travel & Return (a Pro job, tried behind its check): Travel gives the notebook the server's folders without
    ' their files; Return moves the images taken on the trip into the server's folders.
    <Fact>
    Public Sub TravelCopiesTheFoldersAndReturnMovesTheTripsImagesBack()
        Dim sServer As String = NewFolder("Server"), sNotebook As String = NewFolder("Notebook")
        Directory.CreateDirectory(Path.Combine(sServer, "Birds", "Owls"))
        File.WriteAllText(Path.Combine(sServer, "Birds", "Heron.jpg"), "server")
        Dim travel As New frmTravel
        travel.Show()
        travel.txtServerFolder.Text = sServer
        travel.txtNotebookFolder.Text = sNotebook
        CatalogJobTests.Answer("Yes", "No") ' copy the folders; keep the filing location
        travel.btnClone.PerformClick()
        Assert.True(Directory.Exists(Path.Combine(sNotebook, "Birds", "Owls")))
        Assert.False(File.Exists(Path.Combine(sNotebook, "Birds", "Heron.jpg")))

        File.WriteAllText(Path.Combine(sNotebook, "Birds", "Owls", "Barn owl.jpg"), "trip")
        travel.chkCopyReturn.Checked = False
        CatalogJobTests.Answer("Yes", "No") ' move the files; keep the filing location
        travel.btnSync.PerformClick()
        travel.Dispose()
        Assert.Equal("trip", File.ReadAllText(Path.Combine(sServer, "Birds", "Owls", "Barn owl.jpg")))
        Assert.False(File.Exists(Path.Combine(sNotebook, "Birds", "Owls", "Barn owl.jpg")))
        Assert.Equal("server", File.ReadAllText(Path.Combine(sServer, "Birds", "Heron.jpg")))
    End Sub

    ' A folder dropped on the File Cabinet where the target already holds a folder of that name is not moved, and its
    ' images keep their catalog paths.
    <Fact>
    Public Sub FailedFolderMoveKeepsTheCatalogPaths()
        LicenceAndImageTests.StartMain()
        Dim sFolder As String = NewFolder("Trip"), sTarget As String = NewFolder("Archive")
        Directory.CreateDirectory(Path.Combine(sTarget, "Trip"))
        Dim meta As New imageDB.ImageMetaData(DP.DPDB.dbSession)
        meta.SetFullPath(NewJpeg(sFolder, "Gull.jpg", Color.Gray))
        meta.Save()
        Dim tree As LogicNP.FolderViewControl.FolderView = resCode.fMain.ctlFileImages.folderTree
        tree.RootFolder = Path.GetDirectoryName(sTarget)
        Assert.True(tree.SelectNode(sTarget, True))
        Dim data As New DataObject(DataFormats.FileDrop, New String() {sFolder})
        ' Yes to the move; the error box that follows is closed.
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               Dim box As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType.Name = "MessageBoxForm")
                               If box Is Nothing Then Exit Sub
                               Dim yes As Button = box.Controls.OfType(Of Button).FirstOrDefault(Function(b) b.Text.Replace("&", "") = "Yes")
                               If yes IsNot Nothing Then yes.PerformClick() Else box.Close()
                           End Sub
        t.Start()
        GetType(ctlFileCabinet).GetMethod("FolderTree_FolderViewDragDrop", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(resCode.fMain.ctlFileImages, {tree, New LogicNP.FolderViewControl.FolderViewDragDropEventArgs(data, tree.SelectedNode)})
        t.Stop()
        Assert.Equal(1, Catalogued(Path.Combine(sFolder, "Gull.jpg")))
    End Sub

    ' File > File Images set to copy and to rename by pattern, closed and opened again: it still copies and renames by
    ' pattern.
    <Fact>
    Public Sub FilingDialogKeepsCopyAndPatternWhenOpenedAgain()
        LicenceAndImageTests.StartMain()
        Dim sFile As String = NewJpeg(NewFolder("Card"), "Red.jpg", Color.Red)
        Dim dlg As New frmFileDialog
        Assert.True(dlg.Init("", New ArrayList From {sFile}))
        dlg._optMoveCopy_1.Checked = True
        dlg.optRenamePattern.Checked = True
        dlg.Show()
        dlg.Close()
        Dim again As New frmFileDialog
        Assert.True(again.Init("", New ArrayList From {sFile}))
        Assert.True(again._optMoveCopy_1.Checked)
        Assert.True(again.optRenamePattern.Checked)
        again.Dispose()
    End Sub

    ' A caption typed in the light table's box reaches the catalog also with IPTC sync off, when no file is written.
    <Fact>
    Public Sub LightTableCaptionIsSavedWithoutIPTCSync()
        Dim sFile As String = Path.Combine(ShowShoot(), "Blue.jpg")
        resCode.fMain.pubImages.SelectCells(0, 1)
        Dim bSync As Boolean = DP.dpAppSettings.bIPTCSync
        DP.dpAppSettings.bIPTCSync = False
        Try
            resCode.fMain.cLightTable.editCaption.EditValue = "Heron at dawn"
            resCode.fMain.SaveChanges()
        Finally
            DP.dpAppSettings.bIPTCSync = bSync
        End Try
        Dim image = New Session(XpoDefault.DataLayer).FindObject(Of imageDB.ImageMetaData)(New BinaryOperator("FullPath", sFile))
        Assert.Equal("Heron at dawn", image.IPTC.Caption)
    End Sub

    ' Find by Date on a day shows the image taken at its midnight, and not the one taken at the next midnight.
    <Fact>
    Public Sub FindByDateShowsTheImagesOfThatDay()
        Dim sShoot As String = ShowShoot()
        Dim sBlue As String = Path.Combine(sShoot, "Blue.jpg"), sRed As String = Path.Combine(sShoot, "Red.jpg")
        Dim session As Session = DP.DPDB.dbSession
        Dim blue = session.FindObject(Of imageDB.ImageMetaData)(New BinaryOperator("FullPath", sBlue))
        Dim red = session.FindObject(Of imageDB.ImageMetaData)(New BinaryOperator("FullPath", sRed))
        blue.CaptureDate = #5/17/2010# : blue.Save()
        red.CaptureDate = #5/18/2010# : red.Save()
        resCode.fMain.pubImages.imageCollection = New XPCollection(session, GetType(imageDB.ImageMetaData), New GroupOperator(GroupOperatorType.Or, New BinaryOperator("FullPath", sBlue), New BinaryOperator("FullPath", sRed)))
        resCode.fMain.btnFindByDate.EditValue = #5/17/2010#
        Pump(1000)
        Assert.Equal({sBlue}, resCode.fMain.pubImages.ImgCollection.Select(Function(i) i.sFullPath))
    End Sub

    ' File > Print on the selected image, its name unticked and then ticked: the proof sheet shows the name only when
    ' ticked.
    <Fact>
    Public Sub ProofSheetShowsTheImageNameOnlyWhenTicked()
        LicenceAndImageTests.CopyTemplates()
        ShowShoot()
        resCode.fMain.pubImages.ImgList.SelectCell(0, 1)
        Dim dlg As New frmPrintDialog
        dlg.Show()
        dlg.InitPrint()
        Dim sText As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N") & ".txt")
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.OfType(Of DevExpress.XtraPrinting.Preview.PrintPreviewFormExBase).ToList
                                   f.Close()
                               Next
                           End Sub
        t.Start()
        For Each bTicked As Boolean In {False, True}
            dlg.chkPrintImageNames.Checked = bTicked
            dlg.OKButton.PerformClick()
            dlg.ps.ExportToText(sText)
            Assert.Equal(bTicked, File.ReadAllText(sText).Contains("Blue.jpg"))
        Next
        t.Dispose()
        dlg.Dispose()
    End Sub

    ' A proof sheet of upright images, one across and two down without spacing: each name printed under its image stays
    ' clear of the image in the row below.
    <Fact>
    Public Sub ProofSheetCaptionsStayClearOfTheNextRow()
        LicenceAndImageTests.StartMain()
        Dim images As New DP.dpImages
        For Each sName As String In {"Up1.jpg", "Up2.jpg"}
            Dim sFile As String = Path.Combine(NewFolder("Upright"), sName)
            Using bmp As New Bitmap(480, 640)
                bmp.Save(sFile, Imaging.ImageFormat.Jpeg)
            End Using
            Dim img As New clImage
            img.Init(sFile)
            images.Add(img)
        Next
        Dim template As New clContactSheet.PrintTemplate With {.ImagesAcross = 1, .ImagesDown = 2, .PortraitMode = True, .FontName = "Arial", .FontSize = 12, .TitleFontSize = 14, .bImageNames = True}
        Using dlg As New frmPrintDialog
            Call New clContactSheet(dlg.ps, images, dlg.ctlProgress).PrintContactSheet(template, dlg.cPreview, New dpImaging.DisplayInfo)
            Dim doc As Object = dlg.ps.GetType.GetField("Doc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.FlattenHierarchy).GetValue(dlg.ps)
            Dim items As New List(Of Object)
            For Each page As Object In CType(doc.GetType.GetField("Pages").GetValue(doc), IEnumerable)
                items.AddRange(CType(page.GetType.GetField("Items").GetValue(page), IEnumerable).Cast(Of Object))
            Next
            Dim rects = Function(bText As Boolean) items.Where(Function(i) (i.GetType.GetField("Text").GetValue(i) IsNot Nothing) = bText).Select(Function(i) CType(i.GetType.GetField("Rect").GetValue(i), RectangleF)).ToList
            Dim captions As List(Of RectangleF) = rects(True), pictures As List(Of RectangleF) = rects(False)
            Assert.Equal(2, captions.Count)
            Assert.Equal(2, pictures.Count)
            Assert.True(captions(0).Bottom <= pictures(1).Top, captions(0).ToString & " " & pictures(1).ToString)
        End Using
    End Sub

    ' A gallery image whose original has no catalog record still gets its page, with blank shooting data.
    <Fact>
    Public Sub WebGalleryKeepsAnImageWithoutARecord()
        LicenceAndImageTests.CopyTemplates()
        Dim sDir As String = NewFolder("Gallery")
        NewJpeg(sDir, "IMG_0002.JPG", Color.Red)
        Dim settings As New Submissions.DP_Submission_Settings With {.sDestinationFolder = sDir, .iThumbnailSize = 200, .sWebTemplate = "Classic"}
        LicenceAndImageTests.Answering(Sub() Submissions.GenerateWebPages(settings, {"IMG_0002.JPG"}, {""}, New frmWebGallery.WebGalleryOptions, New AxDPWEBLib.AxDPWeb))
        Assert.Contains("<img src=""IMG_0002.JPG""", File.ReadAllText(Path.Combine(sDir, "IMG_0002.htm")))
    End Sub

    ' A folder sorted by name, A to Z: an image found in the catalog is marked cataloged, as in the other orders.
    <Fact>
    Public Sub NameSortMarksACatalogedImage()
        LicenceAndImageTests.StartMain()
        Dim sFile As String = NewJpeg(NewFolder("Shoot"), "Red.jpg", Color.Red)
        Dim img As New clImage
        img.Init(sFile)
        img.MetaLoad(DP.DPDB.dbSession)
        Dim view As clImgView = resCode.fMain.pubImages
        view.SortOrder = clImgView.SortOrderValue.SORT_NAME_ASCENDING
        Dim found As New clImage
        found.Init(sFile)
        Dim records As New XPCollection(DP.DPDB.dbSession, GetType(imageDB.ImageMetaData), New BinaryOperator("FullPath", sFile))
        GetType(clImgView).GetMethod("FindMeta", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(view, {records, 0, found, ""})
        Assert.Equal("Yes", found.Cataloged)
    End Sub

    ' A folder sorted by date, oldest first: an image not in the catalog is marked so, and the next one is still found.
    <Fact>
    Public Sub OldestFirstFindsTheImageAfterAnUncatalogedOne()
        LicenceAndImageTests.StartMain()
        Dim sDir As String = NewFolder("Dates")
        Dim paths As String() = {"A.jpg", "B.jpg", "C.jpg"}.Select(Function(s) NewJpeg(sDir, s, Color.Red)).ToArray
        For i As Integer = 0 To 2
            File.SetLastWriteTime(paths(i), New Date(2020, 1, 1 + i))
            Dim img As New clImage
            img.Init(paths(i))
            If i <> 1 Then img.MetaLoad(DP.DPDB.dbSession)
        Next
        Dim view As clImgView = resCode.fMain.pubImages
        view.SortOrder = clImgView.SortOrderValue.SORT_DATE_ASCENDING
        Dim records As New XPCollection(DP.DPDB.dbSession, GetType(imageDB.ImageMetaData), New GroupOperator(GroupOperatorType.Or, paths.Select(Function(p) New BinaryOperator("FullPath", p)).ToArray), New SortProperty("FileModifiedUTC", DevExpress.Xpo.DB.SortingDirection.Ascending))
        Dim idx As Integer = 0
        Dim found As New List(Of String)
        For Each sFile As String In paths
            Dim img As New clImage
            img.Init(sFile)
            idx = CInt(GetType(clImgView).GetMethod("FindMeta", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(view, {records, idx, img, ""}))
            found.Add(img.Cataloged)
        Next
        Assert.Equal({"Yes", "No", "Yes"}, found)
    End Sub

End Class
