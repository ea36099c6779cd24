Imports DigitalPro
Imports DevExpress.Xpo

' A folder's catalog range (clDB.FastLikeOperator) as the file cabinet's Delete uses it.
<Collection("Catalog")>
Public Class FolderRangeTests
    Public Sub New()
        CatalogTests.Open()
    End Sub

    ' Deleting folder Lake removes its images' records and keeps those of its sibling LakeSide.
    <Fact>
    Public Sub DeletingAFolderKeepsASiblingWhoseNameStartsTheSame()
        Dim sParent As String = Path.Combine(Path.GetTempPath(), "DP " & Guid.NewGuid.ToString("N"))
        For Each sPath As String In {Path.Combine(sParent, "Lake", "a.jpg"), Path.Combine(sParent, "LakeSide", "g1.jpg")}
            Dim meta As New imageDB.ImageMetaData(DP.DPDB.dbSession)
            meta.SetFullPath(sPath)
            meta.Save()
        Next
        DP.DPDB.DeleteFolder(Path.Combine(sParent, "Lake"))
        Dim left = New XPCollection(New Session(XpoDefault.DataLayer), GetType(imageDB.ImageMetaData)).Cast(Of imageDB.ImageMetaData)
        Assert.Equal({Path.Combine(sParent, "LakeSide", "g1.jpg")}, left.Select(Function(m) m.FullPath).Where(Function(p) p.StartsWith(sParent)))
    End Sub
End Class
