Imports DigitalPro
Imports DevExpress.Data.Filtering
Imports DevExpress.Xpo

' The catalog as the start path opens it (IniInit: New clDB, init) in the working folder, and the licence check.
Public Class CatalogTests
    Shared Sub New()
        If DP.DPDB Is Nothing Then
            DP.DPDB = New clDB()
            DP.DPDB.init()
        End If
    End Sub

    <Fact>
    Public Sub NewCatalogIsCreatedWithItsPriorities()
        Assert.True(File.Exists(Path.Combine(DP.dpAppSettings.sWorkingDir, "Catalogs", "DigitalPro_Catalog.db")))
        Assert.Equal(10, New XPCollection(DP.DPDB.dbSession, GetType(imageDB.Priority)).Count)
    End Sub

    <Fact>
    Public Sub SavedImageRecordIsFoundByItsPath()
        Dim sPath As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString & ".jpg")
        Dim meta As New imageDB.ImageMetaData(DP.DPDB.dbSession)
        meta.FullPath = sPath
        meta.FileTitle = Path.GetFileName(sPath)
        meta.Save()
        Dim found As New XPCollection(DP.DPDB.dbSession, GetType(imageDB.ImageMetaData), New BinaryOperator("FullPath", sPath))
        Assert.Equal(1, found.Count)
        Assert.Equal(meta.FileTitle, CType(found(0), imageDB.ImageMetaData).FileTitle)
    End Sub

    ' No licence is read on this machine, so the Pro features stay closed.
    <Fact>
    Public Sub ProFeaturesStayClosedWithoutLicence()
        Assert.False(DP.SPLicense.IsDP6(True))
        Assert.True(DP.SPLicense.IsDP6(False))
    End Sub
End Class
