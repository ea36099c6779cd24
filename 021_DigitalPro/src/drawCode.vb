Option Explicit On

Imports Atalasoft.Imaging
Imports Atalasoft.Imaging.ImageProcessing
Imports Atalasoft.Imaging.WinControls

''' <summary>
''' Draws the red, green and blue histogram of the preview image into the histogram viewer.
''' </summary>
Friend Module drawCode

    ' Channel counts of the last image read; a redraw without ReLoad (a resize) uses them again.
    Private hBlues() As Integer
    Private hGreens() As Integer
    Private hReds() As Integer

    ''' <summary>
    ''' Fills ctlViewer with the histogram of tImage at the viewer's size and returns the mean
    ''' level of each channel for the dock title. ReLoad = False redraws the last counts.
    ''' </summary>
    Friend Function drawHist(ByVal ctlViewer As WorkspaceViewer, ByVal tImage As AtalaImage, ByVal ReLoad As Boolean) As String
        If ReLoad OrElse hReds Is Nothing Then
            ' Channels 0, 1 and 2 are blue, green and red, as in dpImaging.
            Dim myHistogram As New Histogram(tImage)
            hBlues = myHistogram.GetChannelHistogram(0)
            hGreens = myHistogram.GetChannelHistogram(1)
            hReds = myHistogram.GetChannelHistogram(2)
        End If

        Dim iWidth As Integer = Math.Max(ctlViewer.ClientSize.Width, 64)
        Dim iHeight As Integer = Math.Max(ctlViewer.ClientSize.Height, 64)
        Dim iMax As Integer = 1
        For i As Integer = 0 To 255
            iMax = Math.Max(iMax, Math.Max(hReds(i), Math.Max(hGreens(i), hBlues(i))))
        Next

        Using bmp As New Bitmap(iWidth, iHeight)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.Black)
                drawChannel(g, hReds, Color.FromArgb(160, Color.Red), iWidth, iHeight, iMax)
                drawChannel(g, hGreens, Color.FromArgb(160, Color.Lime), iWidth, iHeight, iMax)
                drawChannel(g, hBlues, Color.FromArgb(160, Color.Blue), iWidth, iHeight, iMax)
            End Using
            ctlViewer.Image = AtalaImage.FromBitmap(bmp)
        End Using

        Return String.Format("mean R {0}  G {1}  B {2}", DP.dpAverage(hReds), DP.dpAverage(hGreens), DP.dpAverage(hBlues))
    End Function

    ' One vertical line per level, scaled so the highest count of the three channels fills the height.
    Private Sub drawChannel(ByVal g As Graphics, ByVal hData() As Integer, ByVal cColor As Color, ByVal iWidth As Integer, ByVal iHeight As Integer, ByVal iMax As Integer)
        Using myPen As New Pen(cColor)
            For i As Integer = 0 To 255
                Dim x As Integer = CInt(i * (iWidth - 1) / 255)
                g.DrawLine(myPen, x, iHeight - 1, x, iHeight - 1 - CInt(CLng(hData(i)) * (iHeight - 1) \ iMax))
            Next
        End Using
    End Sub

End Module
