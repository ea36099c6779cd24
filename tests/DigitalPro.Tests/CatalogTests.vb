Imports DigitalPro
Imports DevExpress.Data.Filtering
Imports DevExpress.Xpo

' The catalog as the start path opens it (IniInit: New clDB, init), in a new folder (catalog_location).
<Collection("Catalog")>
Public Class CatalogTests
    Friend Shared Sub Open()
        If DP.DPDB IsNot Nothing Then Exit Sub
        Dim sFolder As String = Configuration.ConfigurationManager.AppSettings("catalog_location")
        If Directory.Exists(sFolder) Then Directory.Delete(sFolder, True)
        Directory.CreateDirectory(sFolder)
        DP.DPDB = New clDB()
        DP.DPDB.init()
    End Sub

    Public Sub New()
        Open()
    End Sub

    <Fact>
    Public Sub NewCatalogIsCreatedWithItsPriorities()
        Assert.True(File.Exists(Path.Combine(clDB.dbFolder, "DigitalPro_Catalog.db")))
        Assert.Equal(10, New XPCollection(DP.DPDB.dbSession, GetType(imageDB.Priority)).Count)
    End Sub

    ' An image with a keyword and a category, found again once its session is closed and a new clDB opens the file anew.
    <Fact>
    Public Sub KeywordsAndCategoriesAreFoundAfterReopen()
        Dim meta As New imageDB.ImageMetaData(DP.DPDB.dbSession)
        meta.FullPath = "/shoots/eagle.jpg"
        meta.AddKeyword(DP.DPDB.CreateKeyword("Eagle", "Eagle", Nothing), False, True)
        meta.AddCategory(DP.DPDB.CreateCategory("Wildlife", "Wildlife", "0"), False, True)
        Dim oldSession As Session = DP.DPDB.dbSession
        DP.DPDB = New clDB()
        DP.DPDB.dbSessionReopen(oldSession)
        DP.DPDB.init()

        Dim image As imageDB.ImageMetaData = New XPCollection(DP.DPDB.dbSession, GetType(imageDB.ImageMetaData),
                                                              New BinaryOperator("FullPath", "/shoots/eagle.jpg")).Cast(Of imageDB.ImageMetaData).Single
        Assert.Equal("Eagle", CType(image.Keywords(0), imageDB.Keyword).KeywordName)
        Assert.Equal("Wildlife", CType(image.Categories(0), imageDB.Category).CategoryName)

        Dim finder As New frmFindImage
        finder.init()
        finder.Show()
        finder.keywords.Cast(Of imageDB.Keyword).Single(Function(k) k.KeywordName = "Eagle").Selected = True
        finder.categories.Cast(Of imageDB.Category).Single(Function(c) c.CategoryName = "Wildlife").Selected = True
        finder.btnFind.PerformClick()
        Dim found As XPCollection = finder.gridImagesControl.DataSource
        Assert.Equal("/shoots/eagle.jpg", found.Cast(Of imageDB.ImageMetaData).Single.FullPath)
        finder.btnCancel.PerformClick()
        Assert.True(finder.IsDisposed)
    End Sub

    ' A keyword or category whose name holds "_" is made even where an existing one fits that name as a pattern.
    <Fact>
    Public Sub UnderscoreNamesAreNotMatchedAsPatterns()
        DP.DPDB.CreateKeyword("Red Fox", "Red Fox", Nothing)
        Assert.Equal("Red_Fox", DP.DPDB.CreateKeyword("Red_Fox", "Red_Fox", Nothing).KeywordName)
        DP.DPDB.CreateCategory("Sea Birds", "Sea Birds", "0")
        Assert.Equal("Sea_Birds", DP.DPDB.CreateCategory("Sea_Birds", "Sea_Birds", "0").CategoryName)
    End Sub
End Class
