''' <summary>
''' Copies the catalog's keywords, categories and image records out to an XML file and reads such a
''' file back into the catalog. Export builds a separate XPO session over an in-memory DataSet,
''' fills it through the eKeyword, eCategory and eImage classes, then writes that DataSet as XML
''' with its schema. Import runs the same path in reverse: it reads the XML into a fresh
''' DataSet-backed session and walks those classes, creating or updating objects in
''' DP.DPDB.dbSession. The long loops check resCode.fMain.UserCancel so the user can stop them.
''' eImage keeps a shared list of every path it has been given, which GetUnique uses to spot
''' duplicate images.
''' </summary>
Public Class DataExport
    <DevExpress.Xpo.OptimisticLocking(False)> _
    Public Class eCategory
        Inherits DevExpress.Xpo.XPLiteObject

        Public Name As String
        Public Parent As String
        ''' <summary>
        ''' FullPath is the record key, so two categories that differ only in their path are
        ''' separate records.
        ''' </summary>
        <DevExpress.Xpo.Key, DevExpress.Xpo.Size(128)> _
        Public FullPath As String
        ''' <summary>
        ''' Lowercased copy of the full path; ExportCategoriesToSession searches on it so paths that
        ''' differ only in case count as one category.
        ''' </summary>
        <DevExpress.Xpo.Size(128)> _
        Public CanonicalName As String
        Public Sub New(ByVal session As DevExpress.Xpo.Session)
            MyBase.New(session)
        End Sub
        ''' <summary>
        ''' Sets CanonicalName from the full path, not from the name, so it stays in step with the
        ''' key.
        ''' </summary>
        Public Sub New(ByVal dbSession As DevExpress.Xpo.Session, ByVal cname As String, ByVal cparent As String, ByVal cfullPath As String)
            MyBase.New(dbSession)
            Me.Name = cname
            Me.Parent = cparent
            Me.FullPath = cfullPath
            Me.CanonicalName = LCase(cfullPath)
        End Sub


        ''' <summary>
        ''' One side of the many-to-many link with eImage.Categories; both sides must use the
        ''' association name "ImageCategories".
        ''' </summary>
        <DevExpress.Xpo.Association("ImageCategories", GetType(DataExport.eImage))> _
        Public ReadOnly Property Images() As DevExpress.Xpo.XPCollection
            Get
                ' A failure to build the collection gives Nothing instead of an exception, so
                ' callers that add to Images must be able to handle a null.
                Try
                    Return GetCollection("Images")
                Catch ex As Exception
                    Return Nothing
                End Try
            End Get
        End Property

    End Class
    ''' <summary>
    ''' Keyword record in the export store, keyed by its name rather than its path.
    ''' </summary>
    <DevExpress.Xpo.OptimisticLocking(False)> _
    Public Class eKeyword
        Inherits DevExpress.Xpo.XPLiteObject

        <DevExpress.Xpo.Size(128), DevExpress.Xpo.Key> _
        Public Name As String
        ''' <summary>
        ''' Not persisted, so it is absent from the XML file and empty on objects loaded back from
        ''' it; export lookups lowercase Name in the query instead.
        ''' </summary>
        <DevExpress.Xpo.NonPersistent, DevExpress.Xpo.Size(128)> _
        Public CanonicalName As String
        <DevExpress.Xpo.Size(128)> _
        Public Parent As String
        <DevExpress.Xpo.Size(255)> _
        Public FullPath As String
        Public Sub New(ByVal session As DevExpress.Xpo.Session)
            MyBase.New(session)
        End Sub
        Public Sub New(ByVal dbSession As DevExpress.Xpo.Session, ByVal kname As String, ByVal kparent As String, ByVal kfullPath As String)
            MyBase.New(dbSession)
            Me.Name = kname
            Me.CanonicalName = LCase(kname)
            Me.Parent = kparent
            ' Keeps the given full path only if it is longer than both the parent and the name,
            ' and otherwise builds one. For example, name "Dog" and parent "Animals" with an empty
            ' full path give "Animals\Dog", while a full path of "Animals\Dog" (11 characters,
            ' longer than 7 and 3) is kept as it is.
            If Len(kfullPath) > Len(kparent) AndAlso Len(kfullPath) > Len(kname) Then
                Me.FullPath = kfullPath
            Else
                Me.FullPath = kparent & "\" & kname
            End If
        End Sub
        ''' <summary>
        ''' One side of the many-to-many link with eImage.Keywords, under the association name
        ''' "ImageKeywords".
        ''' </summary>
        <DevExpress.Xpo.Association("ImageKeywords", GetType(DataExport.eImage))> _
        Public ReadOnly Property Images() As DevExpress.Xpo.XPCollection
            Get
                Try
                    Return GetCollection("Images")
                Catch ex As Exception
                    Return Nothing
                End Try
            End Get
        End Property
    End Class
    ''' <summary>
    ''' Image record in the export store, keyed by its normalized path, holding rating, urgency and
    ''' its keyword and category links.
    ''' </summary>
    <DevExpress.Xpo.OptimisticLocking(False)> _
    Public Class eImage

        Inherits DevExpress.Xpo.XPLiteObject
        <DevExpress.Xpo.Size(32)> _
        Public Urgency As String
        Public Rating As Integer
        ''' <summary>
        ''' Shared across all sessions and only ever added to, so paths from earlier exports in the
        ''' same process stay listed.
        ''' </summary>
        Private Shared alreadyCreated As New System.Collections.ArrayList
        ''' <summary>
        ''' Finds the image for a path in the given session, first by key and then, if the path is
        ''' in alreadyCreated, by a second lookup. It returns Nothing for a path that was never
        ''' given to an eImage.
        ''' </summary>
        Friend Shared Function GetUnique(ByVal esession As DevExpress.Xpo.Session, ByVal path As String) As eImage
            Dim pic As eImage = Nothing
            pic = esession.GetObjectByKey(Of eImage)(DP.LPath.GetFullPath(path))

            If Not pic Is Nothing Then Return pic
            If alreadyCreated.Contains(DP.LPath.GetFullPath(path)) Then
                ' For a UnitOfWork, pending changes are committed first so that an image created
                ' earlier in the unit can be found by key.
                If TypeOf esession Is DevExpress.Xpo.UnitOfWork Then CType(esession, DevExpress.Xpo.UnitOfWork).CommitChanges()
                pic = esession.GetObjectByKey(Of eImage)(DP.LPath.GetFullPath(path))
                Return pic
            End If
            Return Nothing
        End Function
        Public Sub New(ByVal session As DevExpress.Xpo.Session)
            MyBase.New(session)
        End Sub
        ''' <summary>
        ''' Goes through the FullPath setter, so the path is normalized and recorded in
        ''' alreadyCreated.
        ''' </summary>
        Public Sub New(ByVal dbSession As DevExpress.Xpo.Session, ByVal path As String)
            MyBase.New(dbSession)
            FullPath = DP.LPath.GetFullPath(path)
        End Sub

        ''' <summary>
        ''' The key is the path as DP.LPath.GetFullPath gives it, lowercased where file names ignore case, so every
        ''' lookup goes through it too. For example, on Windows "C:\Pics\A.jpg" and "c:\pics\a.jpg" are one record.
        ''' </summary>
        <DevExpress.Xpo.Key(), DevExpress.Xpo.Size(255)> _
        Public Property FullPath() As String
            Get
                Return GetPropertyValue("FullPath").ToString
            End Get
            Set(ByVal Value As String)
                SetPropertyValue(Of String)("FullPath", DP.LPath.GetFullPath(Value))
                ' Each assignment adds the path again, so the list can hold the same path more
                ' than once; Contains only needs one entry.
                alreadyCreated.Add(DP.LPath.GetFullPath(Value))
            End Set
        End Property
        ''' <summary>
        ''' One side of the many-to-many link with eKeyword.Images.
        ''' </summary>
        <DevExpress.Xpo.Association("ImageKeywords", GetType(DataExport.eKeyword))> _
        Public ReadOnly Property Keywords() As DevExpress.Xpo.XPCollection
            Get
                Return GetCollection("Keywords")
            End Get
        End Property
        ''' <summary>
        ''' One side of the many-to-many link with eCategory.Images.
        ''' </summary>
        <DevExpress.Xpo.Association("ImageCategories", GetType(DataExport.eCategory))> _
        Public ReadOnly Property Categories() As DevExpress.Xpo.XPCollection
            Get
                Return GetCollection("Categories")
            End Get
        End Property
    End Class
    ''' <summary>
    ''' Maps an export type to its file in the database folder. For example "Upgrade" gives
    ''' DigitalPro4_Export.xml, and an unknown type gives OtherExport.xml.
    ''' </summary>
    Friend Shared Function ExportPath(ByVal exportType As String) As String
        Select Case exportType
            Case "Keywords"
                Return IO.Path.Combine(clDB.dbFolder, "Keywords.xml")
            Case "Categories"
                Return IO.Path.Combine(clDB.dbFolder, "Categories.xml")
            Case "Images"
                Return IO.Path.Combine(clDB.dbFolder, "Images.xml")
            Case "Catalog"
                Return IO.Path.Combine(clDB.dbFolder, "Catalog.xml")
            Case "Upgrade"
                Return IO.Path.Combine(clDB.dbFolder, "DigitalPro4_Export.xml")
            Case Else
                Return IO.Path.Combine(clDB.dbFolder, "OtherExport.xml")
        End Select
    End Function
    ''' <summary>
    ''' Imports one export type from an XML file chosen by the user. The file is loaded into a
    ''' DataSet-backed session, and the matching Import*FromSession methods then copy its contents
    ''' into the main catalog.
    ''' </summary>
    Friend Shared Sub ImportClassFromXML(ByVal useClass As String)
        Dim msg As String = ""
        Dim es As New DataSet
        Dim SimpleDL As DevExpress.Xpo.SimpleDataLayer = Nothing
        Dim eSession As DevExpress.Xpo.Session = Nothing
        Dim eImages As DevExpress.Xpo.XPCollection = Nothing

        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

            BackgroundCode.backSetStatus("Preparing to Import Catalog Data: ", useClass, " ", False, True)

            ' The session is built over the DataSet while the DataSet is still empty; the XML read
            ' into it later is what the session's collections query.
            SimpleDL = New DevExpress.Xpo.SimpleDataLayer(New DevExpress.Xpo.DB.DataSetDataStore(es))
            eSession = New DevExpress.Xpo.Session(SimpleDL)

            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

            Dim ofDialog As New OpenFileDialog
            ofDialog.DefaultExt = ".xml"
            ofDialog.CheckFileExists = True
            ofDialog.InitialDirectory = clDB.dbFolder()
            ' The dialog starts at the file name the matching export would have written.
            ofDialog.FileName = ExportPath(useClass)

            ofDialog.Title = "Specify the Exported.xml file to use to import your Catalog data:"
            Dim result As Windows.Forms.DialogResult = ofDialog.ShowDialog
            ' The file is read only when it exists and the dialog returned OK or Yes; a cancelled
            ' dialog also leads to the "can't find" message.
            If IO.File.Exists(ofDialog.FileName) AndAlso _
                        (result = Windows.Forms.DialogResult.OK _
                        OrElse result = Windows.Forms.DialogResult.Yes) Then
                es.ReadXml(ofDialog.FileName, XmlReadMode.Auto)
            Else
                MsgBox("Can't find file to import: " & ExportPath(useClass))
                ' Leaving here still runs the Finally block, so the status text, cancel flag and
                ' session are reset as on a normal finish.
                Exit Sub
            End If
            Dim i As Integer = 0
            Dim y As Integer = 0
            resCode.fMain.UserCancel = False
            Select Case useClass
                Case "Keywords"
                    Call ImportKeywordsfromSession(eSession)
                Case "Categories"
                    Call ImportCategoriesFromSession(eSession)
                Case "Images"
                    Call ImportImagesFromSession(eSession)
                ' Keywords and categories are imported before images, and each tree is refreshed
                ' after its pass, so the image pass finds most of them already in the catalog and
                ' only links them.
                Case "Catalog"
                    ImportKeywordsfromSession(eSession)
                    resCode.fMain.treeKeywords.RefreshTree(False)

                    ImportCategoriesFromSession(eSession)
                    resCode.fMain.treeCategories.RefreshTree(False)

                    ImportImagesFromSession(eSession)
            End Select
        Catch ex As Exception
            dpEx(ex, "failed importing xml file", True)
        Finally
            If Not eImages Is Nothing Then eImages.Dispose()
            If Not es Is Nothing Then es.Dispose()

            If Not eSession Is Nothing Then
                eSession.Disconnect()
            End If
            ' Resets the shared cancel flag and button caption so a later import or export does
            ' not start already cancelled.
            resCode.fMain.btnImportCancel.Caption = "Cancel Import"
            resCode.fMain.UserCancel = False
            BackgroundCode.backSetStatus(" Finished Import ", " ", " ", False, True)
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Adds each imported keyword that the catalog lacks, matched by exact KeywordName; keywords
    ''' that already exist are left unchanged, including their parent.
    ''' </summary>
    Friend Shared Sub ImportKeywordsfromSession(ByVal eSession As DevExpress.Xpo.Session)
        Dim importKeywords As New DevExpress.Xpo.XPCollection(eSession, GetType(eKeyword))
        For Each ikey As eKeyword In importKeywords
            ' Names "0" and "" are skipped.
            If ikey.Name = "0" OrElse ikey.Name = "" Then
            Else
                If resCode.fMain.UserCancel = True Then Exit For
                If ikey.Name <> "" Then
                    Dim newKey As imageDB.Keyword

                    Dim findKey As imageDB.Keyword = _
                                DP.DPDB.dbSession.FindObject(Of imageDB.Keyword) _
                                (New DevExpress.Data.Filtering.BinaryOperator("KeywordName", ikey.Name))
                    If findKey Is Nothing Then
                        ' New keywords are created and saved under DP.KEYWORDSAVELOCK, the same
                        ' lock other code uses when saving keywords.
                        SyncLock DP.KEYWORDSAVELOCK
                            newKey = _
                               New DigitalPro.imageDB.Keyword(DP.DPDB.dbSession, ikey.Name, ikey.FullPath)
                            newKey.ParentKeyword = ikey.Parent
                            newKey.Save()
                        End SyncLock

                    End If
                Else
                    dpLog("Got blank keyword")
                End If
            End If

        Next
    End Sub
    ''' <summary>
    ''' Adds each imported category whose full path is not yet a key in the catalog; existing
    ''' categories are left unchanged.
    ''' </summary>
    Friend Shared Sub ImportCategoriesFromSession(ByVal eSession As DevExpress.Xpo.Session)
        Dim ImportCats As New DevExpress.Xpo.XPCollection(eSession, GetType(eCategory))
        For Each ieCat As eCategory In ImportCats
            If resCode.fMain.UserCancel = True Then Exit For
            If ieCat.Name <> "" Then
                Dim newcat As imageDB.Category

                Dim findCat As imageDB.Category = DP.DPDB.dbSession.GetObjectByKey(Of imageDB.Category)(ieCat.FullPath)
                If findCat Is Nothing Then
                    newcat = New DigitalPro.imageDB.Category(DP.DPDB.dbSession, ieCat.Name, ieCat.FullPath)
                    newcat.ParentCategory = ieCat.Parent
                    newcat.Save()
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Applies each imported image's keywords, categories, rating and urgency to the catalog's
    ''' metadata for that file. Images whose file is missing on disk are skipped and counted.
    ''' </summary>
    Friend Shared Sub ImportImagesFromSession(ByVal eSession As DevExpress.Xpo.Session)
        Dim ieImages As New DevExpress.Xpo.XPCollection(eSession, GetType(eImage))

        BackgroundCode.backSetStatus("Have Built collection to Import", " ", "Use menu to Cancel", False, True)

        Dim cnt As Integer = 0
        Dim cntSkip As Integer = 0
        For Each ipic As eImage In ieImages
            If resCode.fMain.UserCancel = True Then Exit For
            ' Only files that exist on this machine are handled, so an export taken elsewhere
            ' imports only the paths that also exist here.
            If System.IO.File.Exists(ipic.FullPath) Then
                cnt += 1
                BackgroundCode.backSetStatus("Import: " & ipic.FullPath, " #: " & cnt.ToString & ", Skipped: " & cntSkip.ToString, "Use menu to Cancel", False, True)
                Try
                    ' Loading, merging and saving the metadata happen under DP.MetaSaveLock as one
                    ' step, so no other save can run between the load and MetaSave.
                    SyncLock DP.MetaSaveLock

                        Dim currMeta As New clImage
                        currMeta.Init(ipic.FullPath, Nothing, True)
                        currMeta.MetaLoad(DP.DPDB.dbSession, False, True, False, False)

                        ' Existing assignments are kept and imported keywords are added to them. A
                        ' keyword missing from the catalog is created with its parent; a found one
                        ' is added only if the loaded metadata does not already hold that same
                        ' object.
                        For Each kw As eKeyword In ipic.Keywords
                            Dim ikey As DigitalPro.imageDB.Keyword = _
                                    DP.DPDB.dbSession.FindObject(Of imageDB.Keyword) _
                                    (New DevExpress.Data.Filtering.BinaryOperator("KeywordName", kw.Name))
                            Dim keyalreadyAssigned As Boolean = False
                            If ikey Is Nothing Then
                                ikey = New DigitalPro.imageDB.Keyword(DP.DPDB.dbSession, kw.Name, kw.FullPath)
                                ikey.ParentKeyword = kw.Parent
                            Else
                                For Each mkey As imageDB.Keyword In currMeta.Meta.Keywords
                                    If mkey Is ikey Then
                                        keyalreadyAssigned = True
                                        Exit For
                                    End If
                                Next
                            End If
                            If Not keyalreadyAssigned Then
                                currMeta.Meta.Keywords.Add(ikey)
                            End If
                        Next

                        ' Categories are merged the same way, matched by full path as the key.
                        For Each ecat As eCategory In ipic.Categories
                            Dim icat As imageDB.Category = DP.DPDB.dbSession.GetObjectByKey(Of imageDB.Category)(ecat.FullPath)
                            Dim catAlreadyAssigned As Boolean = False
                            If icat Is Nothing Then
                                icat = New DigitalPro.imageDB.Category(DP.DPDB.dbSession, ecat.Name, ecat.FullPath)
                                icat.ParentCategory = ecat.Parent
                            Else
                                For Each mcat As imageDB.Category In currMeta.Meta.Categories
                                    If mcat Is icat Then
                                        catAlreadyAssigned = True
                                        Exit For
                                    End If
                                Next
                            End If
                            If Not catAlreadyAssigned Then
                                currMeta.Meta.Categories.Add(icat)
                            End If

                        Next

                        ' A zero rating, or an urgency of "" or "0", leaves the stored value
                        ' alone, so import never clears data. For example, an imported rating of 0
                        ' keeps an existing rating of 3.
                        If Not ipic.Rating = 0 Then currMeta.Meta.Rating = ipic.Rating
                        If Not ipic.Urgency = "" AndAlso Not ipic.Urgency = "0" Then _
                           currMeta.Meta.IPTC.Urgency = ipic.Urgency

                        currMeta.MetaSave(True)
                    End SyncLock
                Catch ex As Exception
                    ' A failure on one image is logged and the loop moves on to the next.
                    dpEx(ex, "Failed to export image: " & ipic.FullPath)
                End Try
            Else
                cntSkip += 1
            End If
        Next

    End Sub
    ''' <summary>
    ''' Exports one type, or the whole catalog, into a DataSet-backed XPO session and writes that
    ''' DataSet with its schema to the path from ExportPath.
    ''' </summary>
    Friend Shared Sub ExportClassToXML(ByVal useClass As String)
        Dim msg As String = ""
        Dim es As New DataSet("DigitalPro Export")
        Dim SimpleDL As DevExpress.Xpo.SimpleDataLayer = Nothing
        resCode.fMain.UserCancel = False

        Dim eSession As DevExpress.Xpo.Session = Nothing
        Try
            ' This is a static XPO setting, so it affects every session in the process, not only
            ' this export.
            DevExpress.Xpo.Session.GlobalSuppressExceptionOnReferredObjectAbsentInDataStore = True
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

            SimpleDL = New DevExpress.Xpo.SimpleDataLayer(New DevExpress.Xpo.DB.DataSetDataStore(es))
            DevExpress.Xpo.Session.GlobalSuppressExceptionOnReferredObjectAbsentInDataStore = True
            eSession = New DevExpress.Xpo.Session(SimpleDL)
            DevExpress.Xpo.Session.GlobalSuppressExceptionOnReferredObjectAbsentInDataStore = True
            ' Locking is turned off for the export session, like OptimisticLocking(False) on the
            ' three classes.
            eSession.LockingOption = DevExpress.Xpo.LockingOption.None

            Dim p As Integer = 0, y As Integer = 0
            msg = ExportPath(useClass)

            Select Case useClass
                Case "Keywords"
                    Call ExportKeywordsToSession(eSession)
                Case "Categories"
                    Call ExportCategoriesToSession(eSession)
                Case "Images"
                    Call ExportImagesToSession(eSession)
                Case "Catalog"
                    Call ExportKeywordsToSession(eSession)
                    Call ExportCategoriesToSession(eSession)
                    Call ExportImagesToSession(eSession)
                ' Keyword and category passes include their images here. The file is rewritten
                ' after each stage so it holds the data exported so far if a later stage fails.
                ' The True on the image pass is PriorityOnly, so that pass takes only images with
                ' urgency above zero.
                Case "Upgrade"
                    Call ExportKeywordsToSession(eSession, True)
                    es.WriteXml(msg, XmlWriteMode.WriteSchema)
                    Call ExportCategoriesToSession(eSession, True)
                    es.WriteXml(msg, XmlWriteMode.WriteSchema)
                    Call ExportImagesToSession(eSession, True)

            End Select
            ' The final write includes the schema, which import reads back with XmlReadMode.Auto.
            es.WriteXml(msg, XmlWriteMode.WriteSchema)
        Catch ex As Exception
            DP.dpEx(ex, "Failed exporting catalog data", True)
        Finally
            If Not es Is Nothing Then es.Dispose()

            ' Closes the export session once the file has been written, whether or not the export
            ' succeeded.
            If Not eSession Is Nothing Then
                eSession.Disconnect()
                eSession.Dispose()

            End If
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try

    End Sub
    ''' <summary>
    ''' Copies image metadata from the main database into eSession, linking each image to its
    ''' keywords and categories. PriorityOnly limits the pass to images with urgency above zero, and
    ''' QuickExport saves only images that carry some data.
    ''' </summary>
    Friend Shared Sub ExportImagesToSession(ByVal eSession As DevExpress.Xpo.Session, Optional ByVal PriorityOnly As Boolean = False, Optional ByVal QuickExport As Boolean = False)
        BackgroundCode.backSetStatus("Preparing to Export Image Records...", " ", " ", False, True)

        Dim meta As DevExpress.Xpo.Metadata.XPClassInfo = _
        DP.DPDB.dbSession.GetClassInfo(GetType(imageDB.ImageMetaData))
        Dim cur As DevExpress.Xpo.XPCursor
        Dim criteria As DevExpress.Data.Filtering.BinaryOperator
        ' The default filter is OID not equal to -1, used to select records without a real
        ' condition.
        If Not PriorityOnly Then
            criteria = New DevExpress.Data.Filtering.BinaryOperator("OID", -1, DevExpress.Data.Filtering.BinaryOperatorType.NotEqual)
        Else
            criteria = New DevExpress.Data.Filtering.BinaryOperator("IPTC.Urgency", 0, DevExpress.Data.Filtering.BinaryOperatorType.Greater)
        End If
        ' The XPCursor reads matching records as the loop advances instead of loading them all at
        ' once.
        cur = New DevExpress.Xpo.XPCursor(DP.DPDB.dbSession, GetType(imageDB.ImageMetaData), criteria)

        BackgroundCode.backSetStatus("Have Built collection to Export", "", "", False, True)

        Dim i As Integer = 0
        Dim y As Integer = 0
        Dim ekey As eKeyword = Nothing
        Dim ecat As eCategory = Nothing
        Dim countit As Boolean = False
        Dim fDebug As Boolean = False

        Dim sort As DevExpress.Xpo.SortingCollection = New DevExpress.Xpo.SortingCollection

        Try
            For Each irec As imageDB.ImageMetaData In cur
                ' The loop also stops if the main form is missing or hidden, not only when the
                ' user cancels.
                If resCode.fMain Is Nothing OrElse resCode.fMain.UserCancel OrElse Not resCode.fMain.Visible Then Exit For
                DP.dpLog("Export before checking file existence")
                ' Paths already present in eSession, or with an empty path or title, are counted
                ' in y as skipped rather than exported again.
                Dim eexisting As eImage = eImage.GetUnique(eSession, irec.FullPath)
                If eexisting Is Nothing AndAlso Not irec.FullPath = "" AndAlso Not irec.FileTitle = "" Then
                    ' With QuickExport off, every image is saved. With it on, an image is saved
                    ' only if it has a keyword, a category, a rating above 0 or a numeric urgency
                    ' above 0; for example an image with rating 0, urgency "" and no links is not
                    ' saved.
                    If QuickExport Then
                        countit = False
                    Else
                        countit = True
                    End If
                    i += 1
                    BackgroundCode.backSetStatus("Export Image: " & irec.FileTitle, " #: " & i.ToString, "Skipped: " & y.ToString, False, True)

                    Try
                        Dim ipic As New eImage(eSession, irec.FullPath)
                        DP.dpLog("++++Exporting: " & ipic.FullPath)
                        For Each ikey As imageDB.Keyword In irec.Keywords
                            countit = True
                            ' Keywords are looked up by name, the eKeyword key, so each keyword
                            ' appears once in the export and is shared by all its images.
                            ekey = eSession.GetObjectByKey(Of eKeyword)(ikey.KeywordName)
                            If ekey Is Nothing _
                                    Then ekey = New eKeyword(eSession, ikey.KeywordName, ikey.ParentKeyword, ikey.FullPath)
                            ipic.Keywords.Add(ekey)
                        Next
                        DP.dpLog("After Adding Keywords")
                        For Each icat As imageDB.Category In irec.Categories
                            countit = True
                            ' Categories are looked up by full path, the eCategory key.
                            ecat = eSession.GetObjectByKey(Of eCategory)(icat.FullPath)
                            If ecat Is Nothing _
                                    Then ecat = New eCategory(eSession, icat.CategoryName, icat.ParentCategory, icat.FullPath)
                            ipic.Categories.Add(ecat)
                        Next
                        DP.dpLog("After Adding Categories")

                        If irec.Rating > 0 Then countit = True
                        ipic.Rating = irec.Rating
                        ' Val turns the urgency text into a number for this test, so "3" counts
                        ' and "" or "0" does not; the text itself is copied unchanged.
                        If Val(irec.IPTC.Urgency) > 0 Then countit = True
                        ipic.Urgency = irec.IPTC.Urgency
                        DP.dpLog("After Saving Ratings")
                        If countit = True Then ipic.Save()
                        DP.dpLog("After Saving EXPORTIMAGE")

                    Catch ex As Exception
                        DP.dpEx(ex, "Failed to export image: " & irec.FullPath)
                    End Try

                Else
                    DP.dpLog("!!!Found duplicate Image: ", irec.FullPath)
                    y += 1

                End If
            Next
            BackgroundCode.backSetStatus("Finished exporting image records", " ", " ", False, True)
        Catch ex As Exception
            dpEx(ex, "Failed during export")
        End Try

    End Sub
    ''' <summary>
    ''' Copies each catalog keyword into eSession once, ignoring case, and with WithImages also
    ''' exports and links every image tagged with it.
    ''' </summary>
    Friend Shared Sub ExportKeywordsToSession(ByVal eSession As DevExpress.Xpo.Session, Optional ByVal WithImages As Boolean = False)
        Dim currKeywords As New DevExpress.Xpo.XPCollection(DP.DPDB.dbSession, GetType(imageDB.Keyword))
        For Each currKey As imageDB.Keyword In currKeywords
            If DP.dpIsGALNORIA AndAlso LCase(currKey.KeywordName) = "environment" Then
            End If
            ' The comparison lowercases Name inside the query because eKeyword.CanonicalName is
            ' not persisted; of "Dog" and "dog", only the first one met is exported.
            Dim eKey As eKeyword = eSession.FindObject(Of eKeyword) _
                        (New DevExpress.Data.Filtering.BinaryOperator( _
                            New DevExpress.Data.Filtering.FunctionOperator(DevExpress.Data.Filtering.FunctionOperatorType.Lower, New DevExpress.Data.Filtering.OperandProperty("Name")), _
                            New DevExpress.Data.Filtering.OperandValue(LCase(currKey.KeywordName)), _
                            DevExpress.Data.Filtering.BinaryOperatorType.Equal))
            If eKey Is Nothing Then
                Try
                    Dim exKeyword As New eKeyword(eSession, currKey.KeywordName, currKey.ParentKeyword, currKey.FullPath)
                    BackgroundCode.backSetStatus("Exporting Keyword: " & currKey.KeywordName, " ", " ", False, True)
                    ' Images are reused through GetUnique, so an image that carries several
                    ' keywords is exported once and linked to each of them.
                    If WithImages Then
                        For Each currImage As imageDB.ImageMetaData In currKey.Images
                            Dim eImg As eImage = eImage.GetUnique(eSession, currImage.FullPath)
                            If eImg Is Nothing Then
                                eImg = New eImage(eSession, DP.LPath.GetFullPath(currImage.FullPath))
                                eImg.Rating = currImage.Rating
                                eImg.Urgency = currImage.IPTC.Urgency
                            Else
                                DP.dpLog("Found duplicate Image: " & eImg.FullPath)
                            End If
                            exKeyword.Images.Add(eImg)
                            eImg.Save()
                            BackgroundCode.backSetStatus("", "Image: " & currImage.FileTitle, "", False, True)
                        Next
                    End If
                    ' The keyword is saved after its images, and a failure skips only this
                    ' keyword.
                    exKeyword.Save()
                Catch ex As Exception
                    DP.dpEx(ex, "Failed to export Keyword")
                End Try
            End If
        Next
        BackgroundCode.backSetStatus("Finished Exporting Keywords", " ", " ", False, True)

    End Sub
    ''' <summary>
    ''' Copies each catalog category into eSession once, matched by its lowercased full path, and
    ''' with WithImages also exports and links its images.
    ''' </summary>
    Friend Shared Sub ExportCategoriesToSession(ByVal eSession As DevExpress.Xpo.Session, Optional ByVal WithImages As Boolean = False)
        Dim currCats As New DevExpress.Xpo.XPCollection(DP.DPDB.dbSession, GetType(imageDB.Category))
        For Each currCat As imageDB.Category In currCats
            Try
                ' The lookup is inside the Try, so a failed query skips only this category.
                Dim eCat As eCategory = eSession.FindObject(Of eCategory) _
                            (New DevExpress.Data.Filtering.BinaryOperator("CanonicalName", LCase(currCat.FullPath)))

                If eCat Is Nothing Then
                    Dim exCat As New eCategory(eSession, currCat.CategoryName, currCat.ParentCategory, currCat.FullPath)
                    BackgroundCode.backSetStatus("Exporting Category: " & currCat.CategoryName, " ", " ", False, True)
                    ' Images are shared with earlier passes through GetUnique, as in
                    ' ExportKeywordsToSession.
                    If WithImages Then
                        For Each currImage As imageDB.ImageMetaData In currCat.Images
                            Dim eImg As eImage = eImage.GetUnique(eSession, currImage.FullPath)
                            If eImg Is Nothing Then
                                eImg = New eImage(eSession, DP.LPath.GetFullPath(currImage.FullPath))
                                eImg.Rating = currImage.Rating
                                eImg.Urgency = currImage.IPTC.Urgency
                            End If
                            exCat.Images.Add(eImg)
                            eImg.Save()
                            BackgroundCode.backSetStatus("", "Image: " & currImage.FileTitle, "", False, True)
                        Next
                    End If

                    exCat.Save()
                End If
            Catch ex As Exception
                DP.dpEx(ex, "Failed to export Category")
            End Try

        Next
        BackgroundCode.backSetStatus("Finished Exporting Categories", " ", " ", False, True)

    End Sub


End Class
