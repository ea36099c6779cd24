Imports System.Drawing.Imaging
Imports System.Text
Imports DPEXIFLib

Public Class ExifTests

    ''' <summary>A JPEG with a big-endian EXIF block: Make, Model, Orientation 6 and DateTimeOriginal.</summary>
    Private Shared Function TestJpeg() As String
        Dim tiff As New MemoryStream
        Dim put = Sub(value As Integer, size As Integer)
                      For i As Integer = size - 1 To 0 Step -1
                          tiff.WriteByte(CByte((value >> (8 * i)) And &HFF))
                      Next
                  End Sub
        Dim entry = Sub(code As Integer, type As Integer, count As Integer, value As Integer)
                        put(code, 2) : put(type, 2) : put(count, 4) : put(value, 4)
                    End Sub
        tiff.Write(Encoding.ASCII.GetBytes("MM"), 0, 2) : put(42, 2) : put(8, 4)
        put(4, 2)
        entry(&H10F, 2, 9, 62)
        entry(&H110, 2, 10, 71)
        entry(&H112, 3, 1, 6 << 16)
        entry(&H8769, 4, 1, 82)
        put(0, 4)
        tiff.Write(Encoding.ASCII.GetBytes("TestMake" & vbNullChar & "TestCam 1" & vbNullChar & vbNullChar), 0, 20)
        put(1, 2)
        entry(&H9003, 2, 20, 100)
        put(0, 4)
        tiff.Write(Encoding.ASCII.GetBytes("2021:06:15 10:20:30" & vbNullChar), 0, 20)

        Dim jpeg As New MemoryStream
        Using b As New Bitmap(64, 48)
            b.Save(jpeg, ImageFormat.Jpeg)
        End Using
        Dim plain As Byte() = jpeg.ToArray()
        Dim app1 As Byte() = Encoding.ASCII.GetBytes("Exif" & vbNullChar & vbNullChar).Concat(tiff.ToArray()).ToArray()
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".jpg")
        File.WriteAllBytes(path, plain.Take(2).Concat({&HFFS, &HE1S}.Select(Function(v) CByte(v And &HFF))) _
            .Concat({CByte((app1.Length + 2) >> 8), CByte((app1.Length + 2) And &HFF)}).Concat(app1).Concat(plain.Skip(2)).ToArray())
        Return path
    End Function

    Private Shared Function FindTag(ByVal exif As DPEXIFCtrl, ByVal section As tagSections, ByVal code As Integer) As Boolean
        Dim more As Boolean = CBool(exif.FirstTag(section))
        While more
            If exif.GetTagCode() = code Then Return True
            more = CBool(exif.NextTag(section))
        End While
        Return False
    End Function

    <Fact>
    Public Sub ReadsDateAndCameraOfAJpeg()
        Dim exif As New DPEXIFCtrlClass
        Assert.Equal(1, exif.Open(TestJpeg()))
        Assert.True(exif.IsEXIFFile())
        Assert.True(FindTag(exif, tagSections.siFD0, &H110))
        Assert.Equal("TestCam 1", exif.GetTagDataVBString())
        Assert.True(FindTag(exif, tagSections.siFD0, &H10F))
        Assert.Equal("TestMake", exif.GetTagDataVBString())
        Assert.True(FindTag(exif, tagSections.sexif, &H9003))
        Assert.Equal("2021:06:15 10:20:30", exif.GetTagDataVBString())
        exif.Close()
    End Sub

    <Fact>
    Public Sub WritesAnIptcCaptionThatReadsBackWithTheExifKept()
        Dim path As String = TestJpeg()
        Dim exif As New DPEXIFCtrlClass
        exif.Open(path)
        Assert.Equal(0, exif.IPTCFirstTag())
        Assert.Equal(1, exif.IPTCCreate())
        exif.IPTCInsertTag(120, "Caption über")
        Dim saved As String = path & ".new.jpg"
        Assert.Equal(1, exif.SaveAs(saved))
        exif.Close()

        Assert.Equal(1, exif.Open(saved))
        Dim caption As String = Nothing
        Dim more As Boolean = CBool(exif.IPTCFirstTag())
        While more
            If exif.IPTCGetTagCode() = 120 Then caption = exif.IPTCGetTagDataVBString()
            more = CBool(exif.IPTCNextTag())
        End While
        Assert.Equal("Caption über", caption)
        Assert.True(FindTag(exif, tagSections.sexif, &H9003))
        exif.Close()
        Using img As Image = Image.FromFile(saved)
            Assert.Equal(64, img.Width)
        End Using
    End Sub
End Class
