Imports DigitalPro
Imports System.Drawing

' A JPEG as a camera writes it: its EXIF holds the capture date and a thumbnail (IFD1).
<Collection("Catalog")>
Public Class ImageTests
    Public Sub New()
        CatalogTests.Open()
    End Sub

    Private Shared Function JpegBytes(ByVal width As Integer, ByVal height As Integer) As Byte()
        Using bmp As New Bitmap(width, height), ms As New MemoryStream
            Graphics.FromImage(bmp).Clear(Color.SteelBlue)
            bmp.Save(ms, Imaging.ImageFormat.Jpeg)
            Return ms.ToArray
        End Using
    End Function

    Private Shared Sub Entry(ByVal w As BinaryWriter, ByVal tag As Integer, ByVal type As Integer, ByVal count As Integer, ByVal value As Integer)
        w.Write(CUShort(tag)) : w.Write(CUShort(type)) : w.Write(count) : w.Write(value)
    End Sub

    ' The JPEG main with the TIFF block as its APP1 Exif segment, written to a new temp file.
    Private Shared Function WithExif(ByVal main As Byte(), ByVal tiff As MemoryStream) As String
        Dim n As Integer = CInt(tiff.Length) + 8
        Dim sPath As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString & ".jpg")
        Using f As New FileStream(sPath, FileMode.Create)
            f.Write(main, 0, 2)
            f.Write(New Byte() {&HFF, &HE1, CByte(n >> 8), CByte(n And 255)}, 0, 4)
            f.Write(System.Text.Encoding.ASCII.GetBytes("Exif" & vbNullChar & vbNullChar), 0, 6)
            tiff.WriteTo(f)
            f.Write(main, 2, main.Length - 2)
        End Using
        Return sPath
    End Function

    ' Little-endian TIFF block: IFD0 at 8 (Exif IFD at 26, next IFD1 at 64), DateTimeOriginal at 44, thumbnail at 94.
    Private Shared Function MakeJpeg() As String
        Dim thumb As Byte() = JpegBytes(160, 120), main As Byte() = JpegBytes(640, 480)
        Dim tiff As New MemoryStream, w As New BinaryWriter(tiff)
        w.Write(New Byte() {&H49, &H49, 42, 0}) : w.Write(8)
        w.Write(CShort(1)) : Entry(w, 34665, 4, 1, 26) : w.Write(64)
        w.Write(CShort(1)) : Entry(w, 36867, 2, 20, 44) : w.Write(0)
        w.Write(System.Text.Encoding.ASCII.GetBytes("2010:05:17 14:30:00" & vbNullChar))
        w.Write(CShort(2)) : Entry(w, 513, 4, 1, 94) : Entry(w, 514, 4, 1, thumb.Length) : w.Write(0)
        w.Write(thumb)
        Return WithExif(main, tiff)
    End Function

    <Fact>
    Public Sub ThumbnailIsLoadedFromTheExifBlock()
        Dim img As New clImage
        img.Init(MakeJpeg())
        Dim ws As New dpWorkspace
        Assert.True(ws.LoadThumbnail(img))
        Assert.Equal(160, ws.Image.Width)
    End Sub

    <Fact>
    Public Sub ExifDateBecomesTheCaptureDate()
        Dim img As New clImage
        img.Init(MakeJpeg())
        Assert.Equal(0, exifCode.exifLoad(img, Nothing, False))
        Assert.Equal(#5/17/2010 2:30:00 PM#, img.Meta.CaptureDate)
    End Sub

    ' Filing copies the image into a File Cabinet folder; a folder name with capitals is found as it is spelled.
    <Fact>
    Public Sub ImageIsFiledIntoACabinetFolder()
        Dim sFolder As String = Path.Combine(Path.GetTempPath(), "Shoot " & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(sFolder)
        DP.dpAppSettings.sPreviewDir = Path.Combine(sFolder, "Previews")
        Dim sImage As String = Path.Combine(sFolder, "Eagle.jpg")
        File.Move(MakeJpeg(), sImage)
        Dim img As New clImage
        img.Init(sImage)
        Assert.Equal(0, img.MoveFile(Path.Combine(sFolder, "Filed.jpg"), True, False))
        Assert.True(File.Exists(Path.Combine(sFolder, "Filed.jpg")))
    End Sub

    ' The IPTC editor fills its lists when made, so an image's priority shows before the editor is shown.
    <Fact>
    Public Sub EditorShowsThePriorityBeforeItIsShown()
        Dim img As New clImage
        img.Init(MakeJpeg())
        img.MetaLoad(DP.DPDB.dbSession, False, True, False, True)
        img.Meta.IPTC.Urgency = "3"
        img.Meta.IPTC.Caption = "Eagle at dawn"
        Dim ctl As New ctlIPTCEditor
        ctl.LoadImageInfo(img, False, False)
        Assert.Equal(4, ctl.cmbPriority.SelectedIndex)
        Assert.Equal("Eagle at dawn", ctl.txtIPTCCaption.Text)
    End Sub

    ' A moved image takes its cached preview along: the cache serves it under the new name.
    <Fact>
    Public Sub CachedPreviewFollowsAMovedImage()
        LicenceAndImageTests.StartMain()
        Dim sFolder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "Shoot " & Guid.NewGuid.ToString("N"))).FullName
        Dim sImage As String = Path.Combine(sFolder, "Heron.jpg"), sMoved As String = Path.Combine(sFolder, "Moved.jpg")
        File.Move(MakeJpeg(), sImage)
        Dim ws As New dpWorkspace
        ws.Load(sImage)
        Assert.True(dpImaging.pubCache.BackCacheImage(sImage, ws, dpImaging.imageFileType.dp_image_file_JPEG, True, dpImaging.imageType.dp_image_large))
        Dim img As New clImage
        img.Init(sImage)
        Assert.Equal(0, img.MoveFile(sMoved, False, False))
        Assert.True(dpImaging.pubCache.BackRetrieveImage(sMoved, New dpWorkspace, Nothing, dpImaging.imageType.dp_image_large, False))
    End Sub

    ' XMP with a credit line, a scene and a date-only capture date: all are read, and a byline written back goes to
    ' dc:creator beside the credit.
    <Fact>
    Public Sub XmpReadsScenesAndDatesAndKeepsBylineBesideCredit()
        Dim doc As New Xml.XmlDocument
        doc.LoadXml("<x:xmpmeta xmlns:x=""adobe:ns:meta/""><rdf:RDF xmlns:rdf=""http://www.w3.org/1999/02/22-rdf-syntax-ns#"">" &
                    "<rdf:Description xmlns:photoshop=""http://ns.adobe.com/photoshop/1.0/"" xmlns:exif=""http://ns.adobe.com/exif/1.0/"" photoshop:Credit=""Agency"" exif:DateTimeOriginal=""2010-05-17"" />" &
                    "<rdf:Description xmlns:Iptc4xmpCore=""http://iptc.org/std/Iptc4xmpCore/1.0/xmlns/""><Iptc4xmpCore:Scene><rdf:Bag><rdf:li>011900</rdf:li></rdf:Bag></Iptc4xmpCore:Scene></rdf:Description></rdf:RDF></x:xmpmeta>")
        Dim xmp As New clXMP
        Dim meta As New imageDB.ImageMetaData(DP.DPDB.dbSession)
        xmp.LoadIntoMeta(meta, doc)
        Assert.Equal({"011900"}, meta.Scenes.Cast(Of imageDB.Scene).Select(Function(sc) sc.SceneName))
        Assert.Equal(#5/17/2010#, meta.CaptureDate)
        meta.IPTC.Byline = "Jane Doe"
        xmp.WriteToXMP(meta, doc)
        Dim back As New imageDB.ImageMetaData(DP.DPDB.dbSession)
        xmp.LoadIntoMeta(back, doc)
        Assert.Equal("Jane Doe", back.IPTC.Byline)
        Assert.Equal("Agency", back.IPTC.Credit)
    End Sub

    ' A camera held upright writes EXIF orientation 6 (turn clockwise to view): its thumbnail is shown upright.
    <Fact>
    Public Sub ThumbnailIsTurnedByItsExifOrientation()
        Dim thumb As Byte() = JpegBytes(160, 120), main As Byte() = JpegBytes(640, 480)
        Dim tiff As New MemoryStream, w As New BinaryWriter(tiff)
        w.Write(New Byte() {&H49, &H49, 42, 0}) : w.Write(8)
        w.Write(CShort(1)) : Entry(w, 274, 3, 1, 6) : w.Write(26)
        w.Write(CShort(2)) : Entry(w, 513, 4, 1, 56) : Entry(w, 514, 4, 1, thumb.Length) : w.Write(0)
        w.Write(thumb)
        Dim sPath As String = WithExif(main, tiff)
        Dim img As New clImage
        img.Init(sPath)
        Dim ws As New dpWorkspace
        Assert.True(ws.LoadThumbnail(img))
        Assert.Equal(120, ws.Image.Width)
        Assert.Equal(160, ws.Image.Height)
    End Sub

    ' The EXIF of MakeJpeg is in Intel byte order, as most cameras write it: a GPS position, an upside-down shot and an
    ' 8 s exposure (APEX -3) are read as they are.
    <Fact>
    Public Sub GpsOrientationAndLongExposureAreRead()
        Dim sFile As String = MakeJpeg()
        Process.Start(New ProcessStartInfo("exiftool", "-overwrite_original -GPSLatitudeRef=N -GPSLatitude=48.1234 -Orientation#=3 -ShutterSpeedValue=8 """ & sFile & """") With {.UseShellExecute = False}).WaitForExit()
        Dim img As New clImage
        img.Init(sFile)
        Assert.Equal(0, exifCode.exifLoad(img, Nothing, False))
        Assert.Equal(48.1234, img.Meta.GPS.GPSLatitude, 3)
        Assert.Equal(180, img.Meta.Rotation)
        Assert.Equal("8/1", img.Meta.EXIF.ShutterSpeed.Numerator & "/" & img.Meta.EXIF.ShutterSpeed.Denominator)
    End Sub

    ' Auto Color (Ctrl+right-click on the preview) on a plain red image: no pixel's weighted luminance meets the
    ' brightness thresholds, and it still runs to its look-up tables.
    <Fact>
    Public Sub AutoColorRunsWhenNoPixelMeetsTheThresholds()
        Dim img As New Atalasoft.Imaging.AtalaImage(32, 24, Atalasoft.Imaging.PixelFormat.Pixel24bppBgr, Color.Red)
        LicenceAndImageTests.Answering(Sub() dpImaging.AutoColor(img, 0.001))
        Assert.Equal(Color.Red.ToArgb, img.GetPixelColor(0, 0).ToArgb)
    End Sub

    ' A copy of an image's EXIF values is an EXIF record with the same values.
    <Fact>
    Public Sub ExifValuesAreCopied()
        Dim exif As New imageDB.EXIFData With {.Artist = "Pat"}
        Dim copy As Object = exif.Copy()
        Assert.Equal("Pat", copy.Artist)
    End Sub

    ' The side-car text file of an image with two keywords holds both.
    <Fact>
    Public Sub SideCarKeepsEveryKeyword()
        Dim img As New clImage
        img.Init(MakeJpeg())
        img.MetaLoad(DP.DPDB.dbSession)
        img.Meta.AddKeywordByName("Reef", "Reef", False, False)
        img.Meta.AddKeywordByName("Dune", "Dune", False, False)
        img.WriteLibertySideCar(img.sFullPath)
        Dim sIni As String = Path.ChangeExtension(img.sFullPath, ".txt")
        Dim found = {"Keyword0", "Keyword1"}.Select(Function(k) iniCode.iniKeyGet(sIni, "LIBERTY", k, "")).OrderBy(Function(k) k)
        Assert.Equal({"Dune", "Reef"}, found)
    End Sub

End Class
