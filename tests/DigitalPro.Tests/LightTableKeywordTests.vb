Imports DigitalPro
Imports System.Windows.Forms
Imports DevExpress.Xpo
Imports DevExpress.Data.Filtering

' The light table's bar Keyword box gives a keyword to the selected images.
<Collection("Catalog")>
Public Class LightTableKeywordTests
    Public Sub New()
        CatalogTests.Open()
    End Sub

    Private Shared Function All(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(All(x)))
    End Function

    ' A new keyword typed into the box and Enter, agreed to at the program's question, is the selected image's.
    <Fact>
    Public Sub NewKeywordTypedAndEnterGoesToTheSelectedImage()
        Dim sFile As String = LicenceAndImageTests.ShowCameraJpeg()
        resCode.fMain.pubImages.SelectCells(0, 1)
        Dim box As ComboBox = All(resCode.fMain.cLightTable).OfType(Of DevExpress.XtraEditors.LookUpEdit) _
            .Single(Function(e) e.Properties.Name = "RepositoryItemLookUpEditKeyword").Controls.OfType(Of ComboBox).Single
        box.Text = "Gull"
        CatalogJobTests.Answer("Yes")
        GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(box, {New KeyEventArgs(Keys.Enter)})
        Dim meta As imageDB.ImageMetaData = New Session(XpoDefault.DataLayer).FindObject(Of imageDB.ImageMetaData)(New BinaryOperator("FullPath", sFile))
        Assert.Contains("Gull", meta.Keywords.Cast(Of imageDB.Keyword).Select(Function(k) k.KeywordName))
    End Sub
End Class

' Light table jobs: stacks kept in a folder's dpinfo.xml, the image browser and the keyword tree dialog.
<Collection("Catalog")>
Public Class LightTableJobTests
    Public Sub New()
        CatalogTests.Open()
    End Sub

    ' A stack file cut short (a write that never finished) stays as it is when a new stack is added in its folder.
    <Fact>
    Public Sub StackFileThatCannotBeReadIsNotOverwritten()
        Dim sFolder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N"))).FullName
        Dim sFile As String = Path.Combine(sFolder, "dpinfo.xml")
        Dim sText As String = "<?xml version=""1.0""?><dpFolderInfo><Version>1</Version><StackArray><ImageStack><TopImageName>a.jpg</TopImageName>"
        File.WriteAllText(sFile, sText)
        Dim stacks As New FolderStacks(sFolder)
        stacks.Add(New ImageStack With {.TopImageName = "b.jpg"})
        Assert.Equal(sText, File.ReadAllText(sFile))
    End Sub

    ' Adding a keyword group or a keyword in the dialog tree (the IPTC editor's Assign) leaves the dialog open.
    <Fact>
    Public Sub KeywordDialogStaysOpenWhenAddingAKeyword()
        Dim treeForm As New frmTree With {.IsDialog = True}
        treeForm.cTree.Init(New XPCollection(GetType(imageDB.Keyword)), "Keywords")
        treeForm.Show()
        ' Cancels the name prompt, and no other form's Cancel.
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms
                                   If f.Text = "New Keyword Name" Then f.Controls.OfType(Of Button).Single(Function(b) b.Text = "Cancel").PerformClick() : Exit For
                               Next
                           End Sub
        t.Start()
        treeForm.cTree.btnAddNode.PerformClick()
        Assert.False(treeForm.IsDisposed)
        treeForm.cTree.btnAddFolder.PerformClick()
        Assert.False(treeForm.IsDisposed)
        t.Stop()
        treeForm.Close()
    End Sub

    ' The image browser shows an image whose catalog data isn't loaded.
    <Fact>
    Public Sub ImageBrowserShowsAnImageWithoutCatalogData()
        Dim sFile As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N") & ".jpg")
        Using bmp As New Drawing.Bitmap(64, 48)
            bmp.Save(sFile, Drawing.Imaging.ImageFormat.Jpeg)
        End Using
        Dim img As New clImage
        img.Init(sFile)
        Dim browser As New frmImageGallery
        browser.Init(New SortedList From {{"0", img}})
        Assert.Equal(1, browser.galImages.Gallery.Groups(0).Items.Count)
        browser.Close()
    End Sub
End Class
