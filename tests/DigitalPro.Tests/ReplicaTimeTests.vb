Imports DigitalPro

' Folder validation's replica backup overwrites a replica only when fileCode.FileNewer finds its source newer.
Public Class ReplicaTimeTests
    <Fact>
    Public Sub SourceChangedLessThanAnHourLaterIsNewerThanItsReplica()
        Dim sDir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString)).FullName
        Dim sSource As String = Path.Combine(sDir, "a.jpg"), sReplica As String = Path.Combine(sDir, "b.jpg")
        File.WriteAllText(sSource, "")
        File.WriteAllText(sReplica, "")
        File.SetLastWriteTime(sSource, New Date(2026, 5, 4, 11, 20, 0))
        File.SetLastWriteTime(sReplica, New Date(2026, 5, 4, 10, 40, 0))
        Assert.True(fileCode.FileNewer(New FileInfo(sSource), New FileInfo(sReplica)))
        Assert.False(fileCode.FileNewer(New FileInfo(sReplica), New FileInfo(sSource)))
        Directory.Delete(sDir, True)
    End Sub
End Class
