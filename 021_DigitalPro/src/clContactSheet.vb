' Lays out a list of images as a grid of cells on the pages of a DevExpress PrintingSystem to make
' a contact sheet. The constructor stores the printing system, the image list and an optional
' progress bar, and sets default margins. PrintContactSheet applies a PrintTemplate's orientation,
' margins and grid size, works out one cell's size in 1/300-inch document units, then loads, fits
' and draws each image as a brick between ps.Begin and ps.End, with an optional caption under it.
' Header and footer text go through TextReplace before PrintPageTitle and PrintPageFooter add them
' as marginal bricks.
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Drawing.Imaging
Imports System.IO
Imports DP
Imports System.Math
Imports System.Drawing.Drawing2D
Imports Microsoft.VisualBasic
Imports DevExpress.XtraEditors
Imports DevExpress.XtraPrinting


Friend Class clContactSheet
    ''' <summary>
    ''' Shared drawing target: the constructor sets its margins, and PrintContactSheet opens and
    ''' closes the document on it and draws through its Graph.
    ''' </summary>
    Private WithEvents ps As PrintingSystem
    Private pb As DevExpress.XtraEditors.ProgressBarControl
    ''' <summary>
    ''' Images are taken in list order, so the sheet fills left to right and then top to bottom,
    ''' starting at index 0.
    ''' </summary>
    Private printImages As dpImages
    ''' <summary>
    ''' Layout settings for one sheet. Spacing values are multiplied by 300 into document units and
    ''' margins by 100 into hundredths, so both read as inches. Zero or negative margins leave the
    ''' page's current margins unchanged.
    ''' </summary>
    Friend Structure PrintTemplate
        Dim Name_Renamed As String
        Dim Description As String
        Dim ImagesAcross As Short
        Dim ImagesDown As Short
        Dim SpaceVertical As Single
        Dim SpaceHorizontal As Single
        Dim PortraitMode As Boolean
        Dim SideMargin As Single
        Dim TopMargin As Single
        Dim BottomMargin As Single
        Dim PrintPageTitle As Boolean
        Dim PageTitle As String
        Dim PageFooter As String
        Dim FontName As String
        Dim FontSize As Single
        Dim TitleFontSize As Single
        Dim bHeader As Boolean
        Dim bImageNames As Boolean
        Dim bImageDescription As Boolean
    End Structure

    Sub New(ByVal ps As PrintingSystem, ByVal images As dpImages, ByVal cPB As DevExpress.XtraEditors.ProgressBarControl)

        MyBase.New()
        Me.ps = ps
        printImages = images
        pb = cPB
        ' Margins are in hundredths of an inch: 0.75 inch at the sides and 1 inch at the top and
        ' bottom. PrintContactSheet replaces the top and bottom values only when the template
        ' gives a positive value.
        ps.PageSettings.LeftMargin = 75
        ps.PageSettings.RightMargin = 75
        ps.PageSettings.TopMargin = 100
        ps.PageSettings.BottomMargin = 100

    End Sub
    'Renders jpeg file data to a GDI+ bitmap for printing
    Public Shared Function PrintImage(ByVal b() As Byte) As Image
        ' Decodes raw image file bytes into a new Bitmap. A null array or bytes that don't decode
        ' give Nothing, because the decode error is swallowed.
        If b Is Nothing Then
            Return Nothing
        End If

        Dim bmWork As Image = Nothing
        Dim ms As New MemoryStream()

        'Don't use the original image stream for rendering as it we get GDI errors when tring to save the file
        ms.Write(b, 0, b.Length)
        ms.Position = 0
        Try
            Dim dpWork As Image = Image.FromStream(ms)
            ' Copying into a new Bitmap lets the decoded image and the stream be released while
            ' the returned bitmap stays usable.
            bmWork = New Bitmap(dpWork)
            dpWork.Dispose()
        Catch
        End Try
        ms.Close()
        Return bmWork
    End Function
    Private Function rowText(ByVal row As DataRow, ByVal i As Integer) As String
        Dim s As String = row.ItemArray.GetValue(i).ToString

        Return s
    End Function
    Friend Function PrintContactSheet(ByVal tPrintTemplate As clContactSheet.PrintTemplate, ByVal cPreview As Atalasoft.Imaging.WinControls.WorkspaceViewer, ByVal iccRequest As dpImaging.DisplayInfo) As Boolean
        Dim thisFile As String
        Dim caption_font As Drawing.Font
        Dim iImageWidth, iImageHeight As Integer
        Dim ferror As Integer
        Dim x, y As Integer
        Dim iTitle As Integer
        Dim gr As DevExpress.XtraPrinting.BrickGraphics

        Dim r, c As Integer
        Dim iHRes As Short = 300
        Dim CaptionHeight As Integer
        Dim CaptionLine As Single
        Dim Y1 As Single
        Dim i As Integer

        Dim bSplitPrintJobs As Boolean
        ' Point size is scaled to pixels at 300 per inch; for example, a 12 pt title becomes 12 *
        ' 300 / 72 = 50 px.
        Dim TitleFont As Font = New Font(tPrintTemplate.FontName, tPrintTemplate.TitleFontSize * (iHRes / 72.0), FontStyle.Bold, GraphicsUnit.Pixel)
        Dim print_count As Integer
        Dim TemplateWidth, TemplateHeight As Integer
        Dim dh As dpWorkspace
        Dim tImage As clImage

        Dim Caption As String
        Dim CaptionWidth As Single
        Dim rect As RectangleF

        If Val(DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Settings", "SplitPrintJobs", "0")) <> 0 Then
            bSplitPrintJobs = True
        Else
            bSplitPrintJobs = False
        End If

        caption_font = Nothing
        Try

            ' A missing or non-positive caption size falls back to 8 pt. The change is made on the
            ' local copy of the structure, so the caller's template is not touched.
            If tPrintTemplate.FontSize <= 0 Then tPrintTemplate.FontSize = 8
            caption_font = New Font(tPrintTemplate.FontName, tPrintTemplate.FontSize, FontStyle.Regular)

        Catch ex As Exception
            dpEx(ex, "Failure creating caption font", True)
            caption_font = New Font("Helvetica", 0)
        End Try

        gr = ps.Graph
        gr.Modifier = DevExpress.XtraPrinting.BrickModifier.Detail
        gr.PageUnit = GraphicsUnit.Document
        Try
            If tPrintTemplate.PortraitMode = True Then
                ps.PageSettings.Landscape = False
            Else
                ps.PageSettings.Landscape = True
            End If
            If tPrintTemplate.BottomMargin > 0 Then
                ' Template margins are given in inches; times 100 gives hundredths of an inch, so
                ' 0.5 becomes 50.
                ps.PageSettings.BottomMargin = tPrintTemplate.BottomMargin * 100
            End If
            If tPrintTemplate.bHeader Then
                CaptionHeight = TitleFont.Height
            Else
                CaptionHeight = 0
            End If
            If tPrintTemplate.TopMargin > 0 Then
                ' The top margin grows by the header height so the title has room above the grid.
                ps.PageSettings.TopMargin = tPrintTemplate.TopMargin * 100 + CaptionHeight
            End If
            ' Usable size, in hundredths of an inch, is scaled by 3 into 1/300-inch document
            ' units. For example, an 8.5-inch page with 0.75-inch sides is 700 wide, giving 2100
            ' units.
            TemplateWidth = ps.PageSettings.UsablePageSize.Width * (iHRes / 100.0)
            TemplateHeight = ps.PageSettings.UsablePageSize.Height * (iHRes / 100.0)
            Cursor.Current = Cursors.WaitCursor
            Dim iCellsPerPage As Short = tPrintTemplate.ImagesAcross * tPrintTemplate.ImagesDown

            ' Cell width is the width left after one horizontal gap per column, shared evenly. For
            ' example, (2100 - 3 * 0.1 * 300) / 3 = 670 for three columns and 0.1-inch gaps.
            c = (TemplateWidth - (tPrintTemplate.ImagesAcross * tPrintTemplate.SpaceHorizontal * iHRes)) / tPrintTemplate.ImagesAcross 'Width
            gr = ps.Graph
            ' Row height is the page height per row, minus the vertical spacing, minus one
            ' caption line measured in the page's document units, so each image leaves room for
            ' its caption below it; each row steps over image, caption and spacing.
            CaptionLine = DevExpress.XtraPrinting.BrickGraphics.MeasureString("CAPTION", caption_font, r, New StringFormat(), GraphicsUnit.Document).Height
            r = (TemplateHeight / tPrintTemplate.ImagesDown) - (tPrintTemplate.SpaceVertical * iHRes) - CaptionLine

            ' Page count rounds the image count up to whole pages. For example, 13 images on a 3 x
            ' 4 grid give 12 \ 12 + 1 = 2, and an empty list still gives 1.
            print_count = (printImages.Count - 1) \ iCellsPerPage + 1

        Catch ex As Exception
            dpError("Initializing Printer")
            Cursor.Current = Cursors.Default
            Exit Function
        End Try
        Try
            ' Every brick must be drawn between Begin and End. The Finally below makes sure End
            ' runs even after an error or a cancel.
            ps.Begin()

            gr.Modifier = DevExpress.XtraPrinting.BrickModifier.Detail
            gr.StringFormat = gr.StringFormat.ChangeLineAlignment(StringAlignment.Center)
            gr.BorderColor = Color.Black
            gr.Font = New Drawing.Font("Arial", 8)
            gr.PageUnit = GraphicsUnit.Document

            iImageHeight = gr.ClientPageSize.Height
            iImageWidth = gr.ClientPageSize.Width
            gr.BorderColor = Color.White
            gr.Modifier = DevExpress.XtraPrinting.BrickModifier.Detail

            setProgress(5)
            ' Outer loop over rows, with one extra row so a partial last row is reached. For
            ' example, 7 images three across gives rows 1 to 3 and i from 1 to 9; indexes past the
            ' count are skipped.
            For y = 1 To (printImages.Count \ tPrintTemplate.ImagesAcross) + 1
                For x = 1 To tPrintTemplate.ImagesAcross
                    ' i is the 1-based position of the cell in reading order, so image i - 1 goes
                    ' in row y, column x.
                    i = (y - 1) * tPrintTemplate.ImagesAcross + x
                    ' Progress runs from 5 to 100 in proportion to the cells visited. Max(…, 1)
                    ' avoids dividing by zero on an empty list.
                    setProgress(System.Math.Min(5 + CInt(i / Math.Max(printImages.Count, 1) * 95.0), 100))
                    dpDoEvents()
                    If i <= printImages.Count Then
                        tImage = printImages(i - 1)
                        dh = New dpWorkspace
                        Dim layoutType As dpImaging.imageType
                        ' Images whose stored metadata width is under half the cell width are
                        ' loaded with the half layout type; images with no metadata use full.
                        If Not tImage.Meta Is Nothing AndAlso tImage.Meta.Width < c / 2 Then
                            layoutType = dpImaging.imageType.dp_image_half 'half width layout type
                        Else
                            layoutType = dpImaging.imageType.dp_image_full 'full width layout type
                        End If
                        ferror = tImage.LoadFile(dh, -1, layoutType, iccRequest, True, False, Nothing, False)
                        ' Images that fail to load or have a zero size are reported and skipped,
                        ' leaving their cell blank.
                        If ferror <> 0 OrElse dh.Image.Width <= 0 OrElse dh.Image.Height <= 0 Then
                            ' A file that didn't load (not an image) has no size to report.
                            dpError("Unable to print: " & tImage.sFullPath & If(dh.Image Is Nothing, "", " with width: " & dh.Image.Width.ToString & ", height: " & dh.Image.Height.ToString))
                        Else
                            ' Shrinks the loaded image to fit inside one cell, c by r, before it
                            ' is handed to the printing system.
                            dpImaging.BitmapSizeToFit(dh, c, r, True, False, dpImaging.imageType.dp_image_full)

                            ' The preview shows a clone, so the workspace can be disposed right
                            ' after the bitmap is taken.
                            cPreview.Image = dh.ImageClone

                            cPreview.Refresh()
                            Dim bm As Bitmap = dh.Image.ToBitmap
                            dh.Dispose()


                            ' Compares aspect ratios to pick the limiting side. With c = 670 and r
                            ' = 500 (ratio 1.34), a 3000 x 2000 image (1.5) is limited by width,
                            ' while a 2000 x 3000 image (0.67) is limited by height.
                            If bm.Width / bm.Height > c / r Then
                                ' TemplateHeight is reused here as the drawn image height. For
                                ' example, 670 * 2000 / 3000 gives 447, and the image is centred
                                ' vertically in the r-high cell.
                                TemplateHeight = CInt(c * (bm.Height / bm.Width))
                                ' Each row step covers the image height, the caption band and the
                                ' vertical gap, starting 1 unit below the top.
                                Y1 = 1 + (y - 1) * (r + CaptionLine + tPrintTemplate.SpaceVertical * iHRes)
                                Dim y_Adj As Single = CInt(Y1 + (r - TemplateHeight) / 2)
                                rect = New RectangleF(1 + (x - 1) * (c + tPrintTemplate.SpaceHorizontal * iHRes), Y1, c, r)
                                Dim rect_image As RectangleF = New RectangleF(1 + (x - 1) * (c + tPrintTemplate.SpaceHorizontal * iHRes), y_Adj, c, TemplateHeight)
                                Dim iTemp As DevExpress.XtraPrinting.ImageBrick = gr.DrawImage(bm, rect_image)
                                If iTemp Is Nothing Then
                                    ' Cancel jumps past the rest of the grid and the header and
                                    ' footer. Because the jump leaves the Try, the Finally still
                                    ' calls ps.End.
                                    If DevExpress.XtraEditors.XtraMessageBox.Show("Unable to render image: " & tImage.sFullPath & " for printing with error: " & Format(ferror) & ". If this problem continues, please turn on the 'Split Print Jobs' checkbox in Tools->Options->Settings for improved printer compatibility.", "", Windows.Forms.MessageBoxButtons.OKCancel) = Windows.Forms.DialogResult.Cancel Then
                                        GoTo ContinuePrint

                                    End If
                                End If
                            Else
                                ' Height-limited case. TemplateWidth becomes the drawn width, for
                                ' example 500 * 2000 / 3000 = 333, and x_Adj2 centres it with (670
                                ' - 333) / 2 units on each side.
                                TemplateWidth = CInt(r * (bm.Width / bm.Height))
                                Y1 = 1 + (y - 1) * (r + CaptionLine + tPrintTemplate.SpaceVertical * iHRes)
                                Dim y_Adj As Single = Y1
                                Dim x_Adj As Double = 1 + (x - 1) * (c + tPrintTemplate.SpaceHorizontal * iHRes)
                                Dim x_Adj2 As Double = x_Adj + (c - TemplateWidth) / 2
                                rect = New RectangleF(x_Adj, Y1, c, r)
                                Dim rect_image As RectangleF = New RectangleF(x_Adj2, y_Adj, TemplateWidth, r)
                                Dim iTemp As DevExpress.XtraPrinting.ImageBrick = gr.DrawImage(bm, rect_image)
                                If iTemp Is Nothing Then
                                    If DevExpress.XtraEditors.XtraMessageBox.Show("Unable to render image: " & tImage.sFullPath & " for printing with error: " & Format(ferror) & ". If this problem continues, please turn on the 'Split Print Jobs' checkbox in Tools->Options->Settings for improved printer compatibility.", "", Windows.Forms.MessageBoxButtons.OKCancel) = Windows.Forms.DialogResult.Cancel Then
                                        GoTo ContinuePrint

                                    End If


                                End If
                            End If
                            ' The caption is the image title, the IPTC caption, or both joined by
                            ' " || "; a blank IPTC caption is left out.
                            If tPrintTemplate.bImageNames OrElse tPrintTemplate.bImageDescription Then
                                If tPrintTemplate.bImageNames Then
                                    Caption = tImage.sTitle
                                Else
                                    Caption = ""
                                End If
                                If tPrintTemplate.bImageDescription AndAlso Not tImage.Meta Is Nothing AndAlso Not tImage.Meta.IPTC.Caption Is Nothing AndAlso tImage.Meta.IPTC.Caption <> "" Then
                                    If Caption <> "" Then
                                        Caption = Caption & " || " & tImage.Meta.IPTC.Caption
                                    Else
                                        Caption = tImage.Meta.IPTC.Caption
                                    End If
                                End If
                                CaptionWidth = gr.MeasureString(Caption).Width
                                If Len(Caption) > 0 Then
                                    gr.Font = caption_font

                                    ' The left inset is half the space the wrapped caption leaves
                                    ' in the cell, and never negative, so the text appears centred
                                    ' under the image.
                                    Dim m As Single = System.Math.Max(0, (c - gr.MeasureString(Caption, c).Width) / 2)

                                    Dim xs As Single = rect.Left + m
                                    ' The caption box starts at the bottom of the image cell
                                    ' (rect.Top + r), in the CaptionLine band that the row step
                                    ' leaves.
                                    Dim rec As RectangleF = New RectangleF(xs, rect.Top + r, c - m, gr.MeasureString(Caption).Height)

                                    gr.DrawString(Caption, rec)

                                End If
                            End If
                        End If
                    End If
                Next
            Next

            ' Title and footer are added once, after the grid, as marginal header and footer
            ' bricks. They appear only when the template's header flag is set.
            If tPrintTemplate.bHeader Then
                If tPrintTemplate.PageTitle <> "" Then
                    ' TextReplace fills in tokens such as #PAGETOTAL# with print_count and #TOTAL#
                    ' with the image count.
                    thisFile = TextReplace(tPrintTemplate.PageTitle, iTitle, print_count, printImages.Count)
                    PrintPageTitle(gr, TitleFont, thisFile)
                End If
                If tPrintTemplate.PageFooter <> "" Then
                    thisFile = TextReplace(tPrintTemplate.PageFooter, iTitle, print_count, printImages.Count)
                    PrintPageFooter(gr, caption_font, thisFile)
                End If
            End If

        Catch ex As Exception
            dpEx(ex, "Printing Error", True)
        Finally

            ps.End()

            Cursor.Current = Cursors.Default

        End Try
ContinuePrint:

    End Function
    Private Sub InitProgressBar(ByVal i As Integer)

    End Sub
    ''' <summary>
    ''' Does nothing when no progress bar was passed in. Refresh repaints it right away, because the
    ''' print loop holds the UI thread.
    ''' </summary>
    Private Sub setProgress(ByVal i As Integer)
        If Not pb Is Nothing Then
            pb.EditValue = i
            pb.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' Adds the footer as a centred, blue, underlined page-info brick in the marginal footer. If
    ''' the Logo setting names an existing file, the logo is added at the far side.
    ''' </summary>
    Private Sub PrintPageFooter(ByVal gr As DevExpress.XtraPrinting.BrickGraphics, ByVal FooterFont As Font, ByVal sFooter As String)

        Dim Paper_Footer As DevExpress.XtraPrinting.PageInfoBrick

        gr.Modifier = DevExpress.XtraPrinting.BrickModifier.MarginalFooter
        gr.Font = New Drawing.Font("Arial", 8, FontStyle.Underline)
        gr.BackColor = Color.Transparent

        ' Starting size is the measured text size; AutoWidth below lets the brick widen to fit its
        ' text.
        Dim r2 As New RectangleF(0, 0, gr.MeasureString(sFooter).Width, gr.MeasureString(sFooter).Height)

        Paper_Footer = gr.DrawPageInfo(DevExpress.XtraPrinting.PageInfo.None, sFooter, Color.Blue, r2, BorderSide.None)
        With Paper_Footer
            .Alignment = DevExpress.XtraPrinting.BrickAlignment.Center
            .LineAlignment = DevExpress.XtraPrinting.BrickAlignment.Center
            .AutoWidth = True
        End With
        Dim iHRes As Integer
        iHRes = 300
        Dim sLogo As String
        sLogo = DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "UserInfo", "Logo", "")
        If File.Exists(sLogo) Then
            Dim wss As New dpWorkspace
            wss.Open(sLogo)
            ' The logo is resampled to a fixed 300 x 300 pixel square, whatever its own aspect
            ' ratio.
            wss.ApplyCommand(New Atalasoft.Imaging.ImageProcessing.ResampleCommand(New System.Drawing.Size(iHRes, iHRes), Atalasoft.Imaging.ImageProcessing.ResampleMethod.BiCubic))

            Dim Brick_Picture As DevExpress.XtraPrinting.PageImageBrick = gr.DrawPageImage(wss.Image.ToBitmap(), New RectangleF(0, 0, wss.Image.Width, wss.Image.Height), BorderSide.None, Color.Transparent)
            With Brick_Picture
                .Alignment = DevExpress.XtraPrinting.BrickAlignment.Far
                .LineAlignment = DevExpress.XtraPrinting.BrickAlignment.Center

            End With
        End If
    End Sub

    ''' <summary>
    ''' Replaces each template token in turn. "#PAGE#" does not occur inside "#PAGETOTAL#", so
    ''' replacing it first leaves the page-total token intact.
    ''' </summary>
    Private Function TextReplace(ByVal tString As String, ByVal iPageNumber As Integer, ByVal iPageTotal As Integer, ByVal iCount As Integer) As String

        Dim sWork As String

        ' "D" is the long date pattern of the current culture.
        sWork = Replace(tString, "#DATE#", Format(Date.Now, "D"))
        sWork = Replace(sWork, "#USER#", SPLicense.UserName)
        sWork = Replace(sWork, "#PAGE#", Format(iPageNumber))
        sWork = Replace(sWork, "#PAGETOTAL#", Format(iPageTotal))
        sWork = Replace(sWork, "#TOTAL#", iCount.ToString)
        Return sWork

    End Function
    ''' <summary>
    ''' Adds the title as a centred, black page-info brick in the marginal header.
    ''' </summary>
    Private Sub PrintPageTitle(ByVal gr As DevExpress.XtraPrinting.BrickGraphics, ByVal TitleFont As Font, ByVal sTitle As String)
        Dim Paper_Footer As DevExpress.XtraPrinting.PageInfoBrick

        Dim s As String = sTitle
        gr.Font = TitleFont
        ' Zero width, with AutoWidth set below, lets the brick size itself to the title text; the
        ' height is one line of the title font.
        Dim r2 As New RectangleF(0, 0, 0, gr.Font.Height)
        gr.Modifier = DevExpress.XtraPrinting.BrickModifier.MarginalHeader

        Paper_Footer = gr.DrawPageInfo(DevExpress.XtraPrinting.PageInfo.None, s, Color.Black, r2, BorderSide.None)
        With Paper_Footer
            .Alignment = DevExpress.XtraPrinting.BrickAlignment.Center
            .AutoWidth = True
        End With

    End Sub

    Private Function imageRender(ByVal sFileName As String, ByRef ctlImage As Atalasoft.Imaging.AtalaImage, ByVal printDC As Integer, ByVal iLeft As Integer, ByVal iTop As Integer, ByVal iWidth As Integer, ByVal iHeight As Integer) As Integer
        Try


            imageRender = 0
        Catch ex As Exception
            dpEx(ex, "Error Rendering image: " & sFileName & " to width: " & iWidth.ToString & ", height: " & iHeight.ToString, True)
            Return -101
        End Try
    End Function
    Private Sub ps_StartPrint(ByVal sender As Object, ByVal e As PrintDocumentEventArgs) Handles ps.StartPrint
        Dim printDocument As System.Drawing.Printing.PrintDocument = e.PrintDocument

    End Sub
End Class
