Imports System.Threading
Imports Atalasoft.Imaging
Imports AxIMGLISTLib

Public Class ImgListTests

    Private Shared Function Handle(ByVal color As Color) As Integer
        Dim b As New Bitmap(80, 60)
        Using g As Graphics = Graphics.FromImage(b)
            g.Clear(color)
        End Using
        Return HBitmapTable.Add(b)
    End Function

    Private Shared Sub Pump()
        For i As Integer = 1 To 20
            Application.DoEvents()
            Thread.Sleep(10)
        Next
    End Sub

    <Fact>
    Public Sub FormShowsThumbnailsAndAsksForEmptyCells()
        Dim colors() As Color = {Color.Red, Color.Lime, Color.Blue}
        Dim requested As New List(Of Short)
        Using form As New Form With {.ClientSize = New Size(400, 300)}
            Dim grid As New AxImgList With {.Dock = DockStyle.Fill, .OcxState = Nothing}
            CType(grid, System.ComponentModel.ISupportInitialize).BeginInit()
            form.Controls.Add(grid)
            CType(grid, System.ComponentModel.ISupportInitialize).EndInit()
            AddHandler grid.CellRequest, Sub(s, e) requested.Add(e.cell)
            form.Show()
            grid.CellTotal = 4
            grid.SetDimensions(80, 60)
            For i As Short = 0 To 2
                Dim h As Integer = Handle(colors(i))
                grid.SetCell(i, h, "Image " & i, i + 1)
                HBitmapTable.Remove(h)
            Next
            Pump()
            Using shot As New Bitmap(grid.Width, grid.Height)
                grid.DrawToBitmap(shot, New Rectangle(Point.Empty, grid.Size))
                For i As Integer = 0 To 2
                    Dim slotWidth As Integer = 80 + 2 * grid.CellSpacing
                    Assert.Equal(colors(i).ToArgb(), shot.GetPixel(i * slotWidth + grid.CellSpacing + 40, grid.CellSpacing + 30).ToArgb())
                Next
            End Using
            Assert.Equal(New Short() {3}, requested.Distinct())
        End Using
    End Sub

    <Fact>
    Public Sub MethodsCalledByNameAreFoundOnceAndWorkFromAWorkerHoldingTheLock()
        Dim grid As New AxImgList With {.CellTotal = 2}
        For Each name As String In {"SetCell", "SetCellTextBackgroundColor", "SetCellUserString", "GetCellUserString", "GetCellUserData", "HasImage", "SetCellGlyph"}
            Assert.NotNull(grid.GetType().GetMethod(name))
        Next
        Dim h As Integer = Handle(Color.Red)
        Dim worker As New Thread(Sub()
                                     SyncLock grid
                                         grid.GetType().GetMethod("SetCell").Invoke(grid, New Object() {1S, h, "c", 7})
                                         grid.GetType().GetMethod("SetCellUserString").Invoke(grid, New Object() {1S, "a.jpg"})
                                     End SyncLock
                                 End Sub)
        worker.Start()
        Assert.True(worker.Join(5000))
        Assert.True(grid.HasImage(1))
        Assert.Equal("a.jpg", grid.GetCellUserString(1))
        Assert.Equal(7, grid.GetCellUserData(1))
    End Sub

    <Fact>
    Public Sub SetCellClearsTheUserStringAndCopiesTheBitmap()
        Dim grid As New AxImgList With {.CellTotal = 1}
        grid.SetCellUserString(0, "a.jpg")
        Dim h As Integer = Handle(Color.Blue)
        grid.SetCell(0, h, "", 0)
        HBitmapTable.Remove(h)
        Assert.Equal("", grid.GetCellUserString(0))
        Dim copy As Integer = grid.GetCellBitmap(0)
        Assert.NotEqual(h, copy)
        Assert.Equal(Color.Blue.ToArgb(), HBitmapTable.Get(copy).GetPixel(5, 5).ToArgb())
        HBitmapTable.Remove(copy)
        Assert.True(grid.HasImage(0))
    End Sub

    <Fact>
    Public Sub SelectionWalkEndsWithMinusOneAndMinusOneCellClearsAll()
        Dim grid As New AxImgList With {.CellTotal = 5}
        grid.SelectCell(1, 1)
        grid.SelectCell(3, 1)
        Assert.Equal(2S, grid.NumSelectedCells())
        Assert.Equal(1S, grid.FirstSelectedCell())
        Assert.Equal(3S, grid.NextSelectedCell())
        Assert.Equal(-1S, grid.NextSelectedCell())
        grid.SelectCell(-1, 0)
        Assert.Equal(-1S, grid.FirstSelectedCell())
        Assert.False(grid.SelectCell(9, 1))
    End Sub
End Class
