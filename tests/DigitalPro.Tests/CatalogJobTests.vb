Imports DigitalPro
Imports System.Drawing
Imports DevExpress.Xpo

' The catalog's jobs that run through 021's forms and modules: events and their report, delivery memos, upkeep,
' the finder's exports, card loads, XML export/import and the travel return.
<Collection("Catalog")>
Public Class CatalogJobTests
    Public Sub New()
        CatalogTests.Open()
    End Sub

    ' A plain JPEG under the given name in a new folder.
    Private Shared Function NewJpeg(ByVal sFolder As String, ByVal sName As String) As String
        Directory.CreateDirectory(sFolder)
        Dim sPath As String = Path.Combine(sFolder, sName)
        Using bmp As New Bitmap(64, 48)
            bmp.Save(sPath, Imaging.ImageFormat.Jpeg)
        End Using
        Return sPath
    End Function

    Private Shared Function NewFolder() As String
        Return Path.Combine(Path.GetTempPath(), "DP " & Guid.NewGuid.ToString("N"))
    End Function

    ' The Load Card wizard's Next button takes the destination page, with no message box.
    Private Shared Sub PassDestination(ByVal wizard As frmLoadCard)
        wizard.wizLoadCard.SelectedPage = wizard.pgGetDestination
        Assert.Empty(LicenceAndImageTests.Answering(AddressOf NextButton(wizard).PerformClick))
    End Sub

    ' Runs the wizard's transfer page until the Complete page shows, then closes the wizard.
    Private Shared Sub TransferAndClose(ByVal wizard As frmLoadCard)
        wizard.wizLoadCard.SelectedPage = wizard.pgTransfer
        NextButton(wizard).PerformClick()
        For i As Integer = 1 To 600
            If wizard.wizLoadCard.SelectedPage Is wizard.pgComplete Then Exit For
            Windows.Forms.Application.DoEvents()
            Threading.Thread.Sleep(50)
        Next
        wizard.Close()
    End Sub

    Private Shared Function NextButton(ByVal wizard As frmLoadCard) As Windows.Forms.Button
        Return wizard.wizLoadCard.Controls.OfType(Of Windows.Forms.Button).Single(Function(b) b.Text = "Next >")
    End Function

    ' Answers the message boxes that come up next, in turn, with the buttons named.
    Friend Shared Sub Answer(ByVal ParamArray buttons As String())
        Dim pending As New Queue(Of String)(buttons)
        Dim t As New Windows.Forms.Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each f As Windows.Forms.Form In Windows.Forms.Application.OpenForms
                                   Dim b = f.Controls.OfType(Of Windows.Forms.Button).FirstOrDefault(Function(x) pending.Count > 0 AndAlso x.Text.Replace("&", "") = pending.Peek)
                                   If b IsNot Nothing Then pending.Dequeue() : b.PerformClick() : Exit For
                               Next
                               If pending.Count = 0 Then t.Stop()
                           End Sub
        t.Start()
    End Sub

    ' The main window that the background jobs report to (and whose closing stops an export).
    Private Shared Sub ShowMain()
        If resCode.fMain Is Nothing Then resCode.fMain = New frmMain
        If resCode.gStats Is Nothing Then resCode.gStats = New Stats
        resCode.fMain.Show()
    End Sub

    ' frmEvent records a sale for each image with the customer picked; rptEventList lists them with dates and names.
    <Fact>
    Public Sub SaleIsRecordedAndListedInTheEventReport()
        Dim cust As New imageDB.Customer(DP.DPDB.dbSession)
        cust.OrganizationName = "Harbor Press"
        cust.Save()
        Dim sFolder As String = NewFolder()
        Dim images As New DP.dpImages
        For Each sName As String In {"Heron.jpg", "Egret.jpg"}
            Dim img As New clImage
            img.Init(NewJpeg(sFolder, sName))
            images.Add(img)
        Next
        Dim dlg As New frmEvent
        dlg.Images = images
        dlg.init()
        dlg.Show()
        dlg.lookOrganizationDB.EditValue = "Harbor Press"
        dlg.txtEventName.Text = "Spring sale"
        dlg.cmbEventType.Text = "Sale"
        dlg.btnCreate.PerformClick()
        dlg.Close()

        Dim rpt As New rptEventList
        Dim sText As String = Path.Combine(sFolder, "events.txt")
        rpt.ExportToText(sText)
        Dim lines As String() = File.ReadAllLines(sText).Where(Function(l) l.Contains("Spring sale")).ToArray
        Assert.Equal(2, lines.Length)
        Assert.All(lines, Sub(l) Assert.Contains(Today.ToShortDateString & vbTab & "Spring sale" & vbTab & "Sale" & vbTab & "Harbor Press", l))
    End Sub

    ' The finder's report export (frmReport over the images found) lists each image once, with its title and capture
    ' date, also over more than one page; a caption edited in the finder's grid is stored.
    <Fact>
    Public Sub FinderExportCarriesTitlesAndDates()
        DP.dpAppSettings.sPreviewDir = Directory.CreateDirectory(Path.Combine(NewFolder(), "Previews")).FullName
        For i As Integer = 1 To 11
            Dim meta As New imageDB.ImageMetaData(DP.DPDB.dbSession)
            meta.FullPath = "/finder/kestrel" & i & ".jpg"
            meta.FileTitle = "kestrel" & i & ".jpg"
            meta.CaptureDate = #6/2/2011 8:15:00 AM#
            meta.Save()
        Next
        Dim finder As New frmFindImage
        finder.init()
        finder.Show()
        finder.btnClear.PerformClick()
        finder.txtInFileName.Text = "kestrel"
        finder.btnFind.PerformClick()
        finder.gridImages.SetRowCellValue(0, "IPTC.Caption", "Kestrel hovering")
        Dim found As XPCollection = finder.gridImagesControl.DataSource
        Dim rpt As New frmReport
        rpt.init(found, "Image Report")
        Dim sText As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString & ".txt")
        rpt.ExportToText(sText)
        finder.Close()
        Dim listed = File.ReadAllLines(sText).Where(Function(l) l.StartsWith("kestrel")).Select(Function(l) String.Join(vbTab, l.Split(vbTab).Take(2)))
        Assert.Equal(Enumerable.Range(1, 11).Select(Function(i) "kestrel" & i & ".jpg" & vbTab & #6/2/2011 8:15:00 AM#.ToString).OrderBy(Function(l) l), listed.OrderBy(Function(l) l))
        Dim edited As imageDB.ImageMetaData = found(0)
        DP.DPDB.dbSession.Reload(edited)
        Assert.Equal("Kestrel hovering", edited.IPTC.Caption)
    End Sub

    ' Catalog > Compact: after rows are deleted, the catalog file is smaller and still opens.
    <Fact>
    Public Sub CompactShrinksTheCatalogAfterDeletes()
        Dim rows As New List(Of imageDB.ImageMetaData)
        For i As Integer = 1 To 300
            Dim meta As New imageDB.ImageMetaData(DP.DPDB.dbSession)
            meta.FullPath = "/compact/" & i & ".jpg"
            meta.IPTC.Caption = New String("x"c, 200)
            meta.Save()
            rows.Add(meta)
        Next
        DP.DPDB.dbSession.Delete(rows)
        Dim catalog As New FileInfo(Path.Combine(clDB.dbFolder, "DigitalPro_Catalog.db"))
        Dim before As Long = catalog.Length
        clDB.CompactAndRepair()
        catalog.Refresh()
        Assert.True(catalog.Length < before)
        Assert.Equal(10, New XPCollection(DP.DPDB.dbSession, GetType(imageDB.Priority)).Count)
    End Sub

    ' The card loader that the Load Card wizard starts copies a card's DCIM folder into a shoot, and does so again
    ' for a second card in the same session.
    <Fact>
    Public Sub CardFolderLoadsIntoNewShootsTwice()
        ShowMain()
        For Each sShoot As String In {"Shoot A", "Shoot B"}
            Dim sCard As String = NewFolder()
            NewJpeg(Path.Combine(sCard, "DCIM", "100CANON"), "IMG_0001.JPG")
            Dim files As New SortedList
            fileCode.AddFiles(files, New DirectoryInfo(sCard), True)
            Dim sShootDir As String = Directory.CreateDirectory(Path.Combine(NewFolder(), sShoot)).FullName
            Dim finished As New Threading.ManualResetEvent(False)
            Dim loader As New BackgroundCode.BackgroundLoadCard
            loader.cfFileList = files
            loader.TargetDirectory = sShootDir
            loader.CopyImages = True
            loader.LCCallback = Sub(sText, iPercent, stats) If iPercent = frmLoadCard.DP_LOADCARD_FINISHED Then finished.Set()
            BackgroundCode.backgroundCreateLoadCardThread(loader)
            Assert.True(finished.WaitOne(60000))
            Assert.True(File.Exists(Path.Combine(sShootDir, "IMG_0001.JPG")))
        Next
    End Sub

    ' File > Load Card into an existing shoot: the wizard lists the shoots in the Shoots group's order, and a card
    ' folder loads into the shoot picked there.
    <Fact>
    Public Sub CardLoadsIntoAShootPickedFromTheList()
        LicenceAndImageTests.StartMain()
        DP.dpAppSettings.sShootDir = NewFolder()
        Shoots.AddShoot("Estuary", False)
        Shoots.AddShoot("Harbour", False)
        Dim sCard As String = NewFolder()
        NewJpeg(Path.Combine(sCard, "DCIM", "100CANON"), "IMG_0001.JPG")
        resCode.fMain.btnLoadCard.PerformClick()
        Dim wizard As frmLoadCard = resCode.fMain.fGetPhotos
        Dim shootLinks = resCode.fMain.cProjects.Groups(resCode.fMain.DP_GROUP_SHOOTS).ItemLinks.Cast(Of DevExpress.XtraNavBar.NavBarItemLink)
        Assert.Equal(shootLinks.Select(Function(l) l.Caption), wizard.ctlShootCombo.Items.Cast(Of String))
        wizard.ctlShootCombo.SelectedItem = "Harbour"
        wizard.SystemDrives.SetPath(sCard)
        wizard.btnSelectFolders.PerformClick()
        wizard.DeviceFolders.Nodes(0).Checked = True
        PassDestination(wizard)
        TransferAndClose(wizard)
        Assert.True(File.Exists(Path.Combine(DP.dpAppSettings.sShootDir, "Harbour", "IMG_0001.JPG")))
    End Sub

    ' File > Load Card in express mode from a card that is not there: Next says so and stays on the destination page.
    <Fact>
    Public Sub ExpressLoadStaysOnTheDestinationWhenTheCardIsMissing()
        LicenceAndImageTests.StartMain()
        resCode.fMain.btnLoadCard.PerformClick()
        Dim wizard As frmLoadCard = resCode.fMain.fGetPhotos
        wizard.SystemDrives.SetPath(NewFolder())
        DP.dpAppSettings.bLoadCardExpress = True
        Try
            wizard.wizLoadCard.SelectedPage = wizard.pgGetDestination
            LicenceAndImageTests.Answering(AddressOf NextButton(wizard).PerformClick)
            Assert.Same(wizard.pgGetDestination, wizard.wizLoadCard.SelectedPage)
        Finally
            DP.dpAppSettings.bLoadCardExpress = False
            wizard.Close()
        End Try
    End Sub

    ' File > Load Card from a whole card: a card without a drive letter (one mounted at a folder) is kept by its path,
    ' so its own images load into the new shoot, and nothing from the root of the file system.
    <Fact>
    Public Sub WholeCardLoadsThatCardsImagesOnly()
        LicenceAndImageTests.StartMain()
        DP.dpAppSettings.sShootDir = NewFolder()
        Dim sCard As String = NewFolder()
        NewJpeg(Path.Combine(sCard, "DCIM", "100CANON"), "IMG_0001.JPG")
        resCode.fMain.btnLoadCard.PerformClick()
        Dim wizard As frmLoadCard = resCode.fMain.fGetPhotos
        wizard.SystemDrives.SetPath(sCard)
        wizard.chkCopyImages.Checked = True
        wizard.txtNewShootName.Text = "Card"
        PassDestination(wizard)
        Assert.Equal(sCard, wizard.DriveLetterFirst())
        TransferAndClose(wizard)
        Assert.Equal({"IMG_0001.JPG"}, Directory.GetFiles(Path.Combine(DP.dpAppSettings.sShootDir, "Card")).Select(AddressOf Path.GetFileName))
    End Sub

    ' Tools > Options > Tag Files with a track range, which the import makes without an altitude: the photo in the
    ' range takes its position and keeps its own altitude.
    <Fact>
    Public Sub TrackRangeKeepsThePhotosAltitude()
        Dim track As New imageDB.TrackRange(DP.DPDB.dbSession) With {.Latitude = 40.5, .Longitude = -75.2, .FromTime = New Date(2011, 3, 1, 10, 0, 0), .ToTime = New Date(2011, 3, 1, 10, 5, 0)}
        track.Save()
        Dim meta As New imageDB.ImageMetaData(DP.DPDB.dbSession)
        meta.FullPath = Path.Combine(NewFolder(), "IMG_0001.JPG")
        meta.CaptureDate = New Date(2011, 3, 1, 10, 2, 0)
        meta.GPS.GPSAltitude = 120
        meta.Save()
        clGPS.TagFiles()
        Dim found As imageDB.ImageMetaData = New XPCollection(New Session(XpoDefault.DataLayer), GetType(imageDB.ImageMetaData), New DevExpress.Data.Filtering.BinaryOperator("FullPath", meta.FullPath)).Cast(Of imageDB.ImageMetaData).Single
        Assert.Equal(40.5, found.GPS.GPSLatitude)
        Assert.Equal(120.0, found.GPS.GPSAltitude)
    End Sub

    ' Tools > Prepare Delivery Memo ends in dpOffice.officeWordDoc: a memo with the customer's block and a line per image.
    <Fact>
    Public Sub DeliveryMemoHoldsTheCustomerAndTheImages()
        Dim cust As New imageDB.Customer(DP.DPDB.dbSession)
        cust.OrganizationName = "Tern Editions " & Guid.NewGuid.ToString("N")
        cust.City = "Bath"
        Dim images As New DP.dpImages
        Dim img As New clImage
        img.Init(NewJpeg(NewFolder(), "Tern.jpg"))
        images.Add(img)
        dpOffice.officeWordDoc("", cust, images)
        Dim memo As String = Directory.GetFiles(Path.GetTempPath(), "Document*.txt").Select(Function(f) File.ReadAllText(f)) _
                                      .Single(Function(t) t.Contains(cust.OrganizationName))
        Assert.Contains("Bath", memo)
        Assert.Contains(vbCrLf & "Tern.jpg", memo)
    End Sub

    ' Catalog > Export writes the catalog as XML; its import puts the images back into a catalog that has lost them,
    ' and stores their keywords, categories and ratings, also where a path has capitals.
    <Fact>
    Public Sub CatalogXmlExportImportsItsImagesAgain()
        ShowMain()
        Dim meta As New imageDB.ImageMetaData(DP.DPDB.dbSession)
        meta.FullPath = NewJpeg(Path.Combine(NewFolder(), "Shoot A"), "Eagle.JPG")
        meta.FileTitle = "Eagle.JPG"
        meta.AddKeyword(DP.DPDB.CreateKeyword("Sea Eagle", "Sea Eagle", Nothing), False, True)
        meta.AddCategory(DP.DPDB.CreateCategory("Raptors", "Raptors", "0"), False, True)
        meta.Rating = 4
        meta.Save()
        DataExport.ExportClassToXML("Catalog")
        DP.DPDB.dbSession.Delete(meta)

        Dim exported As New Data.DataSet
        exported.ReadXml(DataExport.ExportPath("Catalog"), Data.XmlReadMode.Auto)
        DataExport.ImportImagesFromSession(New Session(New SimpleDataLayer(New DB.DataSetDataStore(exported))))
        ' Read in a new session, so what counts is what the catalog stored.
        Dim back As imageDB.ImageMetaData = New XPCollection(New Session(XpoDefault.DataLayer), GetType(imageDB.ImageMetaData),
                                                             New DevExpress.Data.Filtering.BinaryOperator("FullPath", meta.FullPath)).Cast(Of imageDB.ImageMetaData).Single
        Assert.Equal("Sea Eagle", back.Keywords.Cast(Of imageDB.Keyword).Single.KeywordName)
        Assert.Equal("Raptors", back.Categories.Cast(Of imageDB.Category).Single.CategoryName)
        Assert.Equal(4, back.Rating)
    End Sub

    ' The folder list that the light table shows and the image report reads finds the images of a folder whose path
    ' has capitals.
    <Fact>
    Public Sub FolderListFindsTheImagesOfAFolderWithCapitals()
        Dim sFolder As String = Path.Combine(NewFolder(), "Shoot B")
        Dim meta As New imageDB.ImageMetaData(DP.DPDB.dbSession)
        meta.FullPath = Path.Combine(sFolder, "Osprey.JPG")
        meta.Save()
        Dim found As XPCollection = DP.DPDB.ListFolder(DP.DPDB.dbSession, sFolder, Nothing)
        Assert.Equal(meta.FullPath, found.Cast(Of imageDB.ImageMetaData).Single.FullPath)
    End Sub

    ' Catalog > Remove Orphans in a shoot folder whose path has capitals keeps the entry of an image that is there and
    ' removes that of a deleted one.
    <Fact>
    Public Sub RemoveOrphansKeepsTheImagesOfAFolderWithCapitals()
        DP.DPDB.dbSession.Delete(New XPCollection(DP.DPDB.dbSession, GetType(imageDB.ImageMetaData)))
        DP.dpAppSettings.sShootDir = NewFolder()
        Dim sFolder As String = Path.Combine(DP.dpAppSettings.sShootDir, "Shoot C")
        For Each sName As String In {"Gannet.JPG", "Puffin.JPG"}
            Dim meta As New imageDB.ImageMetaData(DP.DPDB.dbSession)
            meta.FullPath = NewJpeg(sFolder, sName)
            meta.Save()
        Next
        File.Delete(Path.Combine(sFolder, "Puffin.JPG"))
        DP.DPDB.RemoveOrphans()
        Dim left = New XPCollection(New Session(XpoDefault.DataLayer), GetType(imageDB.ImageMetaData)).Cast(Of imageDB.ImageMetaData)
        Assert.Equal({Path.Combine(sFolder, "Gannet.JPG")}, left.Select(Function(m) m.FullPath))
    End Sub

    ' Catalog > Update Catalog to Current Version adds a column that an older catalog lacks to the open catalog.
    <Fact>
    Public Sub UpdateCatalogAddsAColumnAnOlderCatalogLacks()
        DP.DPDB.dbSession.ExecuteNonQuery("ALTER TABLE GPS_Track_Ranges DROP COLUMN Altitude")
        clDB.UpdateCatalog(DP.DPDB.dbSession)
        Dim tracks As DB.DBTable = CType(XpoDefault.DataLayer.ConnectionProvider, DB.ConnectionProviderSql).GetStorageTables("GPS_Track_Ranges")(0)
        Assert.NotNull(tracks.GetColumn("Altitude"))
    End Sub

    ' Tools > Travel & Return (a Pro job, tried behind its check): a file changed on both sides is not copied over
    ' the other without asking; answered No, the trip's copy is kept beside it under a new name.
    <Fact>
    Public Sub ReturnAsksBeforeOverwritingAConflict()
        ShowMain()
        Dim sServer As String = Directory.CreateDirectory(Path.Combine(NewFolder(), "Birds")).Parent.FullName
        Dim sTrip As String = Directory.CreateDirectory(Path.Combine(NewFolder(), "Birds")).Parent.FullName
        File.WriteAllText(Path.Combine(sServer, "Birds", "Owl.jpg"), "server")
        File.WriteAllText(Path.Combine(sTrip, "Birds", "Owl.jpg"), "trip")
        Dim travel As New frmTravel
        travel.Show()
        travel.txtServerFolder.Text = sServer
        travel.txtNotebookFolder.Text = sTrip
        travel.chkCopyReturn.Checked = True
        Answer("Yes", "No", "No") ' copy the files; keep both of a conflict; keep the filing location
        travel.btnSync.PerformClick()
        travel.Dispose()
        Assert.Equal("server", File.ReadAllText(Path.Combine(sServer, "Birds", "Owl.jpg")))
        Assert.Equal("trip", File.ReadAllText(Path.Combine(sServer, "Birds", "Owl_1.jpg")))
    End Sub

    ' Catalog > Export a second time in one run still writes the catalog's images.
    <Fact>
    Public Sub SecondCatalogExportStillCarriesTheImages()
        ShowMain()
        Dim meta As New imageDB.ImageMetaData(DP.DPDB.dbSession)
        meta.FullPath = NewJpeg(NewFolder(), "Heron.jpg")
        meta.FileTitle = "Heron.jpg"
        meta.Save()
        DataExport.ExportClassToXML("Catalog")
        Assert.Empty(LicenceAndImageTests.Answering(Sub() DataExport.ExportClassToXML("Catalog")))
        Assert.Contains(meta.FullPath, File.ReadAllText(DataExport.ExportPath("Catalog")))
    End Sub

    ' A new shoot named like one already there (a name with a dot, as a date gives) loads into that shoot.
    <Fact>
    Public Sub ShootWithADotInItsNameIsFoundAgain()
        LicenceAndImageTests.StartMain()
        DP.dpAppSettings.sShootDir = NewFolder()
        Dim shoot As DevExpress.XtraNavBar.NavBarItem = Shoots.AddShoot("2026.05.04 Cliffs", False)
        Assert.Same(shoot, Shoots.AddShoot("2026.05.04 Cliffs", False))
    End Sub
    ' Loads a card holding one untagged TIFF, IMG_0002.TIF, with auto-tagging on; returns the shoot's folder.
    Private Shared Function LoadUntaggedTiff(ByVal loader As BackgroundCode.BackgroundLoadCard) As String
        ShowMain()
        Dim sCard As String = NewFolder()
        Directory.CreateDirectory(Path.Combine(sCard, "DCIM", "100CANON"))
        Using bmp As New Bitmap(64, 48)
            bmp.Save(Path.Combine(sCard, "DCIM", "100CANON", "IMG_0002.TIF"), Imaging.ImageFormat.Tiff)
        End Using
        Dim files As New SortedList
        fileCode.AddFiles(files, New DirectoryInfo(sCard), True)
        Dim sShootDir As String = Directory.CreateDirectory(NewFolder()).FullName
        Dim finished As New Threading.ManualResetEvent(False)
        loader.cfFileList = files : loader.TargetDirectory = sShootDir : loader.AutoTag = True
        loader.LCCallback = Sub(sText, iPercent, stats) If iPercent = frmLoadCard.DP_LOADCARD_FINISHED Then finished.Set()
        BackgroundCode.backgroundCreateLoadCardThread(loader)
        Assert.True(finished.WaitOne(60000))
        Return sShootDir
    End Function

    ' Card load with auto-tagging on: a TIFF that is not tagged is copied as it is, and its catalog record names the copy.
    <Fact>
    Public Sub UntaggedTiffIsCatalogedUnderItsNewName()
        Dim sCopy As String = Path.Combine(LoadUntaggedTiff(New BackgroundCode.BackgroundLoadCard With {.CopyImages = True}), "IMG_0002.TIF")
        Assert.Equal(1, New XPCollection(DP.DPDB.dbSession, GetType(imageDB.ImageMetaData), New DevExpress.Data.Filtering.BinaryOperator("FullPath", sCopy)).Count)
    End Sub

    ' The same, moved with a backup: the untagged TIFF reaches the shoot and its backup stays.
    <Fact>
    Public Sub UntaggedTiffMovedWithABackupKeepsTheBackup()
        Dim sBackup As String = Directory.CreateDirectory(NewFolder()).FullName
        Dim sShootDir As String = LoadUntaggedTiff(New BackgroundCode.BackgroundLoadCard With {.CopyImages = False, .BackupImages = True, .BackupDirectory = sBackup})
        Assert.True(File.Exists(Path.Combine(sShootDir, "IMG_0002.TIF")))
        Assert.True(File.Exists(Path.Combine(sBackup, "IMG_0002.TIF")))
    End Sub

    ' Load Card into a shoot that the list shows but the Shoots group no longer holds: a message asks for a valid shoot
    ' and the wizard stays on the destination page.
    <Fact>
    Public Sub ShootMissingFromTheGroupIsAskedForAgain()
        LicenceAndImageTests.StartMain()
        Dim sCard As String = NewFolder()
        NewJpeg(Path.Combine(sCard, "DCIM", "100CANON"), "IMG_0001.JPG")
        resCode.fMain.btnLoadCard.PerformClick()
        Dim wizard As frmLoadCard = resCode.fMain.fGetPhotos
        wizard.ctlShootCombo.Items.Add("Gone")
        wizard.ctlShootCombo.SelectedItem = "Gone"
        wizard.SystemDrives.SetPath(sCard)
        wizard.wizLoadCard.SelectedPage = wizard.pgGetDestination
        Assert.Single(LicenceAndImageTests.Answering(AddressOf NextButton(wizard).PerformClick))
        Assert.Same(wizard.pgGetDestination, wizard.wizLoadCard.SelectedPage)
        wizard.Dispose()
    End Sub

    ' Load Card with the source folders' names for shoots: a folder named with a dot gives its whole name to its shoot.
    <Fact>
    Public Sub FolderNamedShootKeepsTheWholeFolderName()
        LicenceAndImageTests.StartMain()
        DP.dpAppSettings.sShootDir = NewFolder()
        Dim sCard As String = NewFolder()
        NewJpeg(Path.Combine(sCard, "Trip.2010"), "IMG_0001.JPG")
        resCode.fMain.btnLoadCard.PerformClick()
        Dim wizard As frmLoadCard = resCode.fMain.fGetPhotos
        wizard.SystemDrives.SetPath(sCard)
        wizard.btnSelectFolders.PerformClick()
        wizard.DeviceFolders.Nodes(0).Nodes(0).Checked = True
        wizard.optUseFolderNames.Checked = True
        PassDestination(wizard)
        TransferAndClose(wizard)
        Assert.True(File.Exists(Path.Combine(DP.dpAppSettings.sShootDir, "Trip.2010", "IMG_0001.JPG")))
    End Sub

End Class
