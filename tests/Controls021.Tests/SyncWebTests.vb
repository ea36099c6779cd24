Imports AxDPSYNCLib
Imports AxDPWEBLib

Public Class SyncWebTests

    Private Shared Function NewFolder() As String
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(path)
        Return path
    End Function

    <Fact>
    Public Sub ReplicatesTheFolderTreeAndSynchronizesFilesBackWithNotify()
        Dim server As String = NewFolder(), notebook As String = NewFolder()
        Directory.CreateDirectory(Path.Combine(server, "2021", "June"))
        File.WriteAllText(Path.Combine(server, "2021", "old.jpg"), "server")
        Dim events As New List(Of Short)
        Dim sync As New AxDPSync With {.OcxState = Nothing}
        AddHandler sync.Notify, Sub(sender, e)
                                    events.Add(e.type)
                                    If e.type = 5 Then sync.ChangeDestination(e.pDest & ".new")
                                End Sub
        sync.SetSourcePath(server)
        sync.SetTargetPath(notebook)
        Assert.True(sync.Replicate())
        Assert.True(Directory.Exists(Path.Combine(notebook, "2021", "June")))
        Assert.False(File.Exists(Path.Combine(notebook, "2021", "old.jpg")))
        Assert.Equal(2, events.Where(Function(t) t = 2).Count())

        File.WriteAllText(Path.Combine(notebook, "2021", "June", "trip.jpg"), "trip")
        File.WriteAllText(Path.Combine(notebook, "2021", "old.jpg"), "changed")
        events.Clear()
        sync.SetSourcePath(notebook)
        sync.SetTargetPath(server)
        Assert.True(sync.Synchronize(1))
        Assert.Equal("trip", File.ReadAllText(Path.Combine(server, "2021", "June", "trip.jpg")))
        Assert.Equal("server", File.ReadAllText(Path.Combine(server, "2021", "old.jpg")))
        Assert.Equal("changed", File.ReadAllText(Path.Combine(server, "2021", "old.jpg.new")))
        Assert.False(File.Exists(Path.Combine(notebook, "2021", "June", "trip.jpg")))
        Assert.Equal(New List(Of Short) From {5, 6, 3, 3}, events.Where(Function(t) t >= 3).ToList())
    End Sub

    <Fact>
    Public Sub GeneratesTablePagesAndImagePagesWithImagesAndTexts()
        Dim templates As String = NewFolder(), target As String = Path.Combine(NewFolder(), "web")
        File.WriteAllText(Path.Combine(templates, "Plain-Table.htm"), "<h1>{{TITLE}}</h1>{{TABLE}}{{PREV}}{{NEXT}}<p>{{COPYRIGHT}}</p>")
        File.WriteAllText(Path.Combine(templates, "Plain-Page.htm"), "<img src=""{{FILENAME}}""><p>{{IPTC_CAPTION}} {{DATE}}</p>{{PREV}}{{INDEX}}{{NEXT}}")
        Dim web As New AxDPWeb
        web.Reset()
        web.SetDimensions(2, 1)
        web.SetImageDimensions(200, 200)
        Dim texts() As String = {"Trip", "Next", "Prev", "Next image", "Prev image", "start.htm"}
        For i As Short = 0 To 5
            web.SetString(i, texts(i))
        Next
        For i As Integer = 1 To 3
            web.AddItemKeys("CAPTION:a" & i & "||TFILENAME:a" & i & "-thumb.jpg||TCAPTION:a" & i & "||FILENAME:a" & i & ".jpg||DATE:2021:06:15 10:20:30||IPTC_CAPTION:Beach & sea " & i)
        Next
        web.AddKey("COPYRIGHT", "(c) Me")
        Assert.True(web.Generate(target, Path.Combine(templates, "Plain-Table.htm"), Path.Combine(templates, "Plain-Page.htm")))

        Dim first As String = File.ReadAllText(Path.Combine(target, "start.htm"))
        Assert.Contains("<h1>Trip</h1>", first)
        Assert.Contains("src=""a2-thumb.jpg""", first)
        Assert.DoesNotContain("a3-thumb.jpg", first)
        Assert.Contains("<a href=""start2.htm"">Next</a>", first)
        Assert.Contains("(c) Me", first)
        Assert.Contains("a3-thumb.jpg", File.ReadAllText(Path.Combine(target, "start2.htm")))
        Dim page As String = File.ReadAllText(Path.Combine(target, "a3.htm"))
        Assert.Contains("<img src=""a3.jpg"">", page)
        Assert.Contains("Beach &amp; sea 3 2021:06:15 10:20:30", page)
        Assert.Contains("<a href=""start2.htm"">Trip</a>", page)
        Assert.Contains("<a href=""a2.htm"">Prev image</a>", page)
    End Sub
End Class
