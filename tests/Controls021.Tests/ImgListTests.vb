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
End Class
