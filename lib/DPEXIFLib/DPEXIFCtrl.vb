Imports System.IO
Imports System.Text

''' <summary>Sections of a file's tags, numbered as DigitalPro's IFD_Type.</summary>
Public Enum tagSections
    siFD0 = 0
    sexif = 2
    sgps = 4
    smknote = 5
    snikonccdlayout = 6
    snikonthumbifd = 7
    snikonjpeg = 8
    siptc = 14
End Enum

Public Enum ExifTagTye
    TAG_BYTE = 1
    TAG_ASCII = 2
    TAG_SHORT = 3
    TAG_LONG = 4
    TAG_RATIONAL = 5
End Enum

''' <summary>
''' EXIF/IPTC/ICC reader and writer over one image file (JPEG, or TIFF-based such as NEF). Open reads the file;
''' FirstTag/NextTag walk one section's tags with one cursor, the GetTag* calls read the current tag's raw
''' bytes (swap 1 reads them big-endian). IPTC datasets of record 2 have a cursor of their own. Changes
''' (ModifyTagShort, IPTC, ICC) are written by SaveAs into a new file. Returns follow the control's style:
''' nonzero for success.
''' </summary>
Public Class DPEXIFCtrl

    Private Class TagEntry
        Public Code As Integer
        Public Type As Integer
        Public Count As Integer
        ''' <summary>Offset of the value in the file's bytes.</summary>
        Public ValueOffset As Integer
        Public EntryOffset As Integer
        Public BigEndian As Boolean
    End Class

    Private Class Dataset
        Public Record As Byte
        Public Number As Byte
        Public Data As Byte()
    End Class

    Private Shared ReadOnly TypeSizes() As Integer = {0, 1, 1, 2, 4, 8, 1, 1, 2, 4, 8, 4, 8}
    Private Shared ReadOnly Latin1 As Encoding = Encoding.GetEncoding(28591)
    Private Const PhotoshopId As String = "Photoshop 3.0" & vbNullChar
    Private Const IccId As String = "ICC_PROFILE" & vbNullChar

    Private data As Byte()
    Private isJpeg As Boolean
    Private tiffStart As Integer = -1
    Private mMakerNoteOffset As Integer
    Private makerBigEndian As Boolean
    Private ifd0Offset As Integer
    Private ReadOnly sections As New Dictionary(Of Integer, List(Of TagEntry))
    Private current As List(Of TagEntry)
    Private currentIndex As Integer
    Private iptc As List(Of Dataset)
    Private iptcIndex As Integer
    Private iptcChanged As Boolean
    Private photoshopResources As Byte()
    Private icc As Byte()
    Private iccChanged As Boolean

#Region "Open/Close/Save"
    Public Function Open(ByVal fileName As String) As Integer
        Close()
        Try
            data = File.ReadAllBytes(fileName)
        Catch ex As Exception
            Return 0
        End Try
        If data.Length > 4 AndAlso data(0) = &HFF AndAlso data(1) = &HD8 Then
            isJpeg = True
            ReadJpegSegments()
        ElseIf data.Length > 8 AndAlso ((data(0) = &H49 AndAlso data(1) = &H49) OrElse (data(0) = &H4D AndAlso data(1) = &H4D)) Then
            tiffStart = 0
        Else
            Return 1
        End If
        If tiffStart >= 0 Then ReadTiff()
        Return 1
    End Function

    Public Sub Close()
        data = Nothing
        isJpeg = False
        tiffStart = -1
        mMakerNoteOffset = 0
        sections.Clear()
        current = Nothing
        iptc = Nothing
        iptcChanged = False
        photoshopResources = Nothing
        icc = Nothing
        iccChanged = False
    End Sub

    Public Function IsEXIFFile() As Boolean
        Return tiffStart >= 0 AndAlso sections.Count > 0
    End Function

    ''' <summary>Writes the opened file with the changes made to fileName; 1 on success.</summary>
    Public Function SaveAs(ByVal fileName As String) As Integer
        If data Is Nothing Then Return 0
        Try
            Using output As New FileStream(fileName, FileMode.Create, FileAccess.Write)
                If isJpeg Then
                    WriteJpeg(output)
                Else
                    output.Write(data, 0, data.Length)
                    If iptcChanged AndAlso tiffStart = 0 Then AppendTiffIptc(output)
                End If
            End Using
            Return 1
        Catch ex As Exception
            Return 0
        End Try
    End Function

    Private Sub ReadJpegSegments()
        Dim pos As Integer = 2
        Dim iccParts As New SortedDictionary(Of Integer, Byte())
        While pos + 4 <= data.Length AndAlso data(pos) = &HFF
            Dim marker As Byte = data(pos + 1)
            If marker = &HDA OrElse marker = &HD9 Then Exit While
            Dim length As Integer = data(pos + 2) * 256 + data(pos + 3)
            Dim body As Integer = pos + 4
            If marker = &HE1 AndAlso Ascii(body, 6) = "Exif" & vbNullChar & vbNullChar AndAlso tiffStart < 0 Then
                tiffStart = body + 6
            ElseIf marker = &HED AndAlso Ascii(body, PhotoshopId.Length) = PhotoshopId Then
                photoshopResources = Slice(body + PhotoshopId.Length, length - 2 - PhotoshopId.Length)
                ReadPhotoshopResources()
            ElseIf marker = &HE2 AndAlso Ascii(body, IccId.Length) = IccId Then
                iccParts(data(body + IccId.Length)) = Slice(body + IccId.Length + 2, length - 2 - IccId.Length - 2)
            End If
            pos += 2 + length
        End While
        If iccParts.Count > 0 Then icc = iccParts.Values.SelectMany(Function(b) b).ToArray()
    End Sub

    ''' <summary>Finds the IPTC block (resource 0x0404) among the Photoshop image resources.</summary>
    Private Sub ReadPhotoshopResources()
        Dim p As Integer = 0
        Dim r As Byte() = photoshopResources
        While p + 12 <= r.Length AndAlso Encoding.ASCII.GetString(r, p, 4) = "8BIM"
            Dim id As Integer = r(p + 4) * 256 + r(p + 5)
            Dim nameLength As Integer = r(p + 6) + 1
            If nameLength Mod 2 = 1 Then nameLength += 1
            Dim sizeAt As Integer = p + 6 + nameLength
            Dim size As Integer = (r(sizeAt) << 24) Or (r(sizeAt + 1) << 16) Or (r(sizeAt + 2) << 8) Or r(sizeAt + 3)
            If id = &H404 Then ReadIptc(r, sizeAt + 4, size)
            p = sizeAt + 4 + size + (size Mod 2)
        End While
    End Sub

    Private Sub ReadIptc(ByVal source As Byte(), ByVal start As Integer, ByVal length As Integer)
        iptc = New List(Of Dataset)
        Dim p As Integer = start
        While p + 5 <= start + length AndAlso source(p) = &H1C
            Dim size As Integer = source(p + 3) * 256 + source(p + 4)
            Dim d As New Dataset With {.Record = source(p + 1), .Number = source(p + 2), .Data = New Byte(size - 1) {}}
            Array.Copy(source, p + 5, d.Data, 0, size)
            iptc.Add(d)
            p += 5 + size
        End While
    End Sub

    Private Function IptcBlock() As Byte()
        Dim block As New MemoryStream
        For Each d As Dataset In iptc
            block.Write(New Byte() {&H1C, d.Record, d.Number, CByte(d.Data.Length >> 8), CByte(d.Data.Length And &HFF)}, 0, 5)
            block.Write(d.Data, 0, d.Data.Length)
        Next
        Return block.ToArray()
    End Function

    ''' <summary>Copies the JPEG with a new Photoshop/IPTC segment and ICC segments where they changed.</summary>
    Private Sub WriteJpeg(ByVal output As Stream)
        output.Write(data, 0, 2)
        Dim pos As Integer = 2
        Dim written As Boolean = False
        While pos + 4 <= data.Length AndAlso data(pos) = &HFF
            Dim marker As Byte = data(pos + 1)
            Dim length As Integer = data(pos + 2) * 256 + data(pos + 3)
            If Not written AndAlso (marker = &HDA OrElse marker = &HD9 OrElse marker < &HE0 OrElse marker > &HEF) Then
                WriteNewSegments(output)
                written = True
            End If
            If marker = &HDA OrElse marker = &HD9 Then Exit While
            Dim body As Integer = pos + 4
            Dim replaced As Boolean = (iptcChanged AndAlso marker = &HED AndAlso Ascii(body, PhotoshopId.Length) = PhotoshopId) OrElse
                                      (iccChanged AndAlso marker = &HE2 AndAlso Ascii(body, IccId.Length) = IccId)
            If Not replaced Then output.Write(data, pos, 2 + length)
            pos += 2 + length
        End While
        If Not written Then WriteNewSegments(output)
        output.Write(data, pos, data.Length - pos)
    End Sub

    Private Sub WriteNewSegments(ByVal output As Stream)
        If iptcChanged Then
            Dim resources As New MemoryStream
            Dim block As Byte() = IptcBlock()
            resources.Write(Encoding.ASCII.GetBytes("8BIM"), 0, 4)
            resources.Write(New Byte() {4, 4, 0, 0, CByte(block.Length >> 24), CByte((block.Length >> 16) And &HFF), CByte((block.Length >> 8) And &HFF), CByte(block.Length And &HFF)}, 0, 8)
            resources.Write(block, 0, block.Length)
            If block.Length Mod 2 = 1 Then resources.WriteByte(0)
            CopyOtherResources(resources)
            WriteSegment(output, &HED, Encoding.ASCII.GetBytes(PhotoshopId), resources.ToArray())
        End If
        If iccChanged AndAlso icc IsNot Nothing Then
            Dim chunk As Integer = 65519 - IccId.Length
            Dim count As Integer = Math.Max(1, (icc.Length + chunk - 1) \ chunk)
            For i As Integer = 0 To count - 1
                Dim head As Byte() = Encoding.ASCII.GetBytes(IccId).Concat(New Byte() {CByte(i + 1), CByte(count)}).ToArray()
                WriteSegment(output, &HE2, head, icc.Skip(i * chunk).Take(chunk).ToArray())
            Next
        End If
    End Sub

    ''' <summary>Keeps the Photoshop resources other than IPTC.</summary>
    Private Sub CopyOtherResources(ByVal resources As Stream)
        If photoshopResources Is Nothing Then Exit Sub
        Dim r As Byte() = photoshopResources
        Dim p As Integer = 0
        While p + 12 <= r.Length AndAlso Encoding.ASCII.GetString(r, p, 4) = "8BIM"
            Dim nameLength As Integer = r(p + 6) + 1
            If nameLength Mod 2 = 1 Then nameLength += 1
            Dim sizeAt As Integer = p + 6 + nameLength
            Dim size As Integer = (r(sizeAt) << 24) Or (r(sizeAt + 1) << 16) Or (r(sizeAt + 2) << 8) Or r(sizeAt + 3)
            Dim after As Integer = Math.Min(r.Length, sizeAt + 4 + size + (size Mod 2))
            If r(p + 4) * 256 + r(p + 5) <> &H404 Then resources.Write(r, p, after - p)
            p = after
        End While
    End Sub

    Private Shared Sub WriteSegment(ByVal output As Stream, ByVal marker As Byte, ByVal head As Byte(), ByVal body As Byte())
        Dim length As Integer = 2 + head.Length + body.Length
        output.Write(New Byte() {&HFF, marker, CByte(length >> 8), CByte(length And &HFF)}, 0, 4)
        output.Write(head, 0, head.Length)
        output.Write(body, 0, body.Length)
    End Sub

    ''' <summary>TIFF: the IPTC block goes to the end of the file and IFD0's IPTC entry (33723) points at it; without
    ''' one, IFD0 is copied to the end with the entry added.</summary>
    Private Sub AppendTiffIptc(ByVal output As Stream)
        Dim big As Boolean = data(0) = &H4D
        Dim block As Byte() = IptcBlock()
        Dim blockAt As Integer = CInt(output.Length)
        output.Write(block, 0, block.Length)
        If output.Length Mod 2 = 1 Then output.WriteByte(0)
        Dim entries As New List(Of Byte())
        Dim n As Integer = ReadUInt(ifd0Offset, 2, big)
        For i As Integer = 0 To n - 1
            Dim e As Byte() = Slice(ifd0Offset + 2 + i * 12, 12)
            If ReadUInt(ifd0Offset + 2 + i * 12, 2, big) <> 33723 Then entries.Add(e)
        Next
        Dim entry(11) As Byte
        PutUInt(entry, 0, 33723, 2, big)
        PutUInt(entry, 2, 7, 2, big)
        PutUInt(entry, 4, block.Length, 4, big)
        PutUInt(entry, 8, blockAt, 4, big)
        entries.Add(entry)
        entries.Sort(Function(a, b) ReadUInt(a, 0, 2, big).CompareTo(ReadUInt(b, 0, 2, big)))
        Dim ifdAt As Integer = CInt(output.Length)
        Dim ifd(2 + entries.Count * 12 + 3) As Byte
        PutUInt(ifd, 0, entries.Count, 2, big)
        For i As Integer = 0 To entries.Count - 1
            Array.Copy(entries(i), 0, ifd, 2 + i * 12, 12)
        Next
        Array.Copy(data, ifd0Offset + 2 + n * 12, ifd, 2 + entries.Count * 12, 4)
        output.Write(ifd, 0, ifd.Length)
        Dim header(3) As Byte
        PutUInt(header, 0, ifdAt, 4, big)
        output.Seek(4, SeekOrigin.Begin)
        output.Write(header, 0, 4)
    End Sub
#End Region

#Region "TIFF structure"
    Private Sub ReadTiff()
        Dim big As Boolean = data(tiffStart) = &H4D
        ifd0Offset = tiffStart + ReadUInt(tiffStart + 4, 4, big)
        Dim next1 As Integer = ReadIfd(ifd0Offset, tiffStart, big, tagSections.siFD0)
        If next1 > 0 Then ReadIfd(tiffStart + next1, tiffStart, big, 1)
        For Each e As TagEntry In Entries(tagSections.siFD0)
            Select Case e.Code
                Case &H8769 : ReadIfd(tiffStart + ReadUInt(e.ValueOffset, 4, big), tiffStart, big, tagSections.sexif)
                Case &H8825 : ReadIfd(tiffStart + ReadUInt(e.ValueOffset, 4, big), tiffStart, big, tagSections.sgps)
                Case &H83BB : If iptc Is Nothing Then ReadIptc(data, e.ValueOffset, e.Count * TypeSizes(e.Type))
                Case &H8773 : If icc Is Nothing Then icc = Slice(e.ValueOffset, e.Count)
                Case &H14A
                    For i As Integer = 0 To e.Count - 1
                        Dim subAt As Integer = tiffStart + ReadUInt(e.ValueOffset + 4 * i, 4, big)
                        Dim hasJpeg As Boolean = ReadIfd(subAt, tiffStart, big, -1) >= 0 AndAlso Entries(-1).Exists(Function(t) t.Code = 513)
                        ReadIfd(subAt, tiffStart, big, If(hasJpeg, tagSections.snikonjpeg, tagSections.snikonccdlayout))
                    Next
                    sections.Remove(-1)
            End Select
        Next
        Dim note As TagEntry = Entries(tagSections.sexif).Find(Function(t) t.Code = &H927C)
        If note IsNot Nothing Then ReadMakerNote(note.ValueOffset, big)
    End Sub

    ''' <summary>Nikon notes ("Nikon\0", version 2+) carry their own TIFF header, which offsets count from; older
    ''' Nikon and other makes (Canon) hold a plain IFD with offsets from the file's TIFF header.</summary>
    Private Sub ReadMakerNote(ByVal at As Integer, ByVal big As Boolean)
        Dim noteBase As Integer = tiffStart
        Dim ifdAt As Integer = at
        makerBigEndian = big
        If Ascii(at, 6) = "Nikon" & vbNullChar AndAlso data(at + 6) >= 2 Then
            noteBase = at + 10
            makerBigEndian = data(noteBase) = &H4D
            ifdAt = noteBase + ReadUInt(noteBase + 4, 4, makerBigEndian)
        ElseIf Ascii(at, 6) = "Nikon" & vbNullChar Then
            ifdAt = at + 8
        End If
        mMakerNoteOffset = noteBase
        ReadIfd(ifdAt, noteBase, makerBigEndian, tagSections.smknote)
        Dim preview As TagEntry = Entries(tagSections.smknote).Find(Function(t) t.Code = &H11)
        If preview IsNot Nothing Then ReadIfd(noteBase + ReadUInt(preview.ValueOffset, 4, makerBigEndian), noteBase, makerBigEndian, tagSections.snikonthumbifd)
    End Sub

    ''' <summary>Reads one IFD into a section; returns the next IFD's offset (0 for none), -1 when unreadable.</summary>
    Private Function ReadIfd(ByVal at As Integer, ByVal base As Integer, ByVal big As Boolean, ByVal section As Integer) As Integer
        Dim list As New List(Of TagEntry)
        sections(section) = list
        If at < 0 OrElse at + 2 > data.Length Then Return -1
        Dim n As Integer = ReadUInt(at, 2, big)
        If at + 2 + n * 12 + 4 > data.Length Then Return -1
        For i As Integer = 0 To n - 1
            Dim p As Integer = at + 2 + i * 12
            Dim e As New TagEntry With {.Code = ReadUInt(p, 2, big), .Type = ReadUInt(p + 2, 2, big), .Count = ReadUInt(p + 4, 4, big), .EntryOffset = p, .BigEndian = big}
            Dim size As Long = CLng(e.Count) * If(e.Type < TypeSizes.Length, TypeSizes(e.Type), 1)
            e.ValueOffset = If(size <= 4, p + 8, base + ReadUInt(p + 8, 4, big))
            If e.ValueOffset >= 0 AndAlso e.ValueOffset + size <= data.Length Then list.Add(e)
        Next
        Return ReadUInt(at + 2 + n * 12, 4, big)
    End Function

    Private Function Entries(ByVal section As Integer) As List(Of TagEntry)
        Dim list As List(Of TagEntry) = Nothing
        Return If(sections.TryGetValue(section, list), list, New List(Of TagEntry))
    End Function

    Private Function ReadUInt(ByVal at As Integer, ByVal size As Integer, ByVal big As Boolean) As Integer
        Return ReadUInt(data, at, size, big)
    End Function

    Private Shared Function ReadUInt(ByVal source As Byte(), ByVal at As Integer, ByVal size As Integer, ByVal big As Boolean) As Integer
        Dim v As Long = 0
        For i As Integer = 0 To size - 1
            v = v Or (CLng(source(at + If(big, i, size - 1 - i))) << (8 * (size - 1 - i)))
        Next
        Return CInt(If(v > Integer.MaxValue, v - 4294967296L, v))
    End Function

    Private Shared Sub PutUInt(ByVal target As Byte(), ByVal at As Integer, ByVal value As Integer, ByVal size As Integer, ByVal big As Boolean)
        For i As Integer = 0 To size - 1
            target(at + If(big, size - 1 - i, i)) = CByte((value >> (8 * i)) And &HFF)
        Next
    End Sub

    Private Function Ascii(ByVal at As Integer, ByVal length As Integer) As String
        If at + length > data.Length Then Return ""
        Return Latin1.GetString(data, at, length)
    End Function

    Private Function Slice(ByVal at As Integer, ByVal length As Integer) As Byte()
        Dim b(Math.Max(0, Math.Min(length, data.Length - at)) - 1) As Byte
        Array.Copy(data, at, b, 0, b.Length)
        Return b
    End Function
#End Region

#Region "Tags"
    Public ReadOnly Property MakerNoteOffset As Integer
        Get
            Return mMakerNoteOffset
        End Get
    End Property

    Public Function GetMakerNoteByteOrder() As Integer
        Return If(makerBigEndian, 1, 0)
    End Function

    ''' <summary>Puts the cursor on the section's first tag; nonzero when it has one.</summary>
    Public Function FirstTag(ByVal section As Integer) As Integer
        current = Entries(section)
        currentIndex = 0
        Return If(current.Count > 0, 1, 0)
    End Function

    ''' <summary>Moves the cursor on in the section FirstTag chose; nonzero while on a tag.</summary>
    Public Function NextTag(ByVal section As Integer) As Integer
        If current Is Nothing Then Return 0
        currentIndex += 1
        Return If(currentIndex < current.Count, 1, 0)
    End Function

    Private Function Tag() As TagEntry
        If current Is Nothing OrElse currentIndex >= current.Count Then Throw New InvalidOperationException("No current tag.")
        Return current(currentIndex)
    End Function

    Public Function GetTagCode() As Integer
        Return Tag().Code
    End Function

    Public Function GetTagType() As Integer
        Return Tag().Type
    End Function

    ''' <summary>Number of values.</summary>
    Public Function GetTagLength() As Integer
        Return Tag().Count
    End Function

    ''' <summary>Size of the value in bytes.</summary>
    Public Function GetTagSize() As Integer
        Dim t As TagEntry = Tag()
        Return t.Count * If(t.Type < TypeSizes.Length, TypeSizes(t.Type), 1)
    End Function

    ''' <summary>1 when the tag's bytes are big-endian (Motorola).</summary>
    Public Function GetTagByteOrder() As Integer
        Return If(Tag().BigEndian, 1, 0)
    End Function

    Public Function GetTagDataShort(ByVal index As Integer, ByVal swap As Integer) As Short
        Return CShort(ReadUInt(Tag().ValueOffset + 2 * index, 2, swap <> 0) << 16 >> 16)
    End Function

    Public Function GetTagDataLong(ByVal index As Integer, ByVal swap As Integer) As Integer
        Return ReadUInt(Tag().ValueOffset + 4 * index, 4, swap <> 0)
    End Function

    ''' <summary>The value's bytes one character each; text tags end at their first NUL.</summary>
    Public Function GetTagDataVBString() As String
        Dim s As String = Latin1.GetString(data, Tag().ValueOffset, GetTagSize())
        If Tag().Type = ExifTagTye.TAG_ASCII AndAlso s.IndexOf(vbNullChar) >= 0 Then s = s.Substring(0, s.IndexOf(vbNullChar))
        Return s
    End Function

    ''' <summary>Copies up to size bytes of the value; returns the number copied.</summary>
    Public Function GetTagData(ByVal buffer As Byte(), ByVal size As Integer) As Integer
        Dim n As Integer = Math.Min(Math.Min(size, buffer.Length), GetTagSize())
        Array.Copy(data, Tag().ValueOffset, buffer, 0, n)
        Return n
    End Function

    ''' <summary>Sets the current SHORT tag's first value (kept for SaveAs); 1 on success.</summary>
    Public Function ModifyTagShort(ByVal value As Short) As Integer
        Dim t As TagEntry = Tag()
        If t.Type <> ExifTagTye.TAG_SHORT Then Return 0
        PutUInt(data, t.ValueOffset, value, 2, t.BigEndian)
        Return 1
    End Function
#End Region

#Region "IPTC"
    ''' <summary>Text encoding of the datasets: UTF-8 when record 1:90 says so, else Latin-1.</summary>
    Private Function IptcEncoding() As Encoding
        Dim utf8 As Boolean = iptc.Exists(Function(d) d.Record = 1 AndAlso d.Number = 90 AndAlso Latin1.GetString(d.Data) = ChrW(27) & "%G")
        Return If(utf8, Encoding.UTF8, Latin1)
    End Function

    Private Function NextIptc(ByVal from As Integer) As Integer
        iptcIndex = from
        While iptc IsNot Nothing AndAlso iptcIndex < iptc.Count AndAlso iptc(iptcIndex).Record <> 2
            iptcIndex += 1
        End While
        Return If(iptc IsNot Nothing AndAlso iptcIndex < iptc.Count, 1, 0)
    End Function

    Private Function IptcTag() As Dataset
        If iptc Is Nothing OrElse iptcIndex >= iptc.Count Then Throw New InvalidOperationException("No current IPTC tag.")
        Return iptc(iptcIndex)
    End Function

    Public Function IPTCFirstTag() As Integer
        Return NextIptc(0)
    End Function

    Public Function IPTCNextTag() As Integer
        Return NextIptc(iptcIndex + 1)
    End Function

    Public Function IPTCGetTagCode() As Integer
        Return IptcTag().Number
    End Function

    Public Function IPTCGetTagLength() As Integer
        Return IptcTag().Data.Length
    End Function

    Public Function IPTCGetTagDataVBString() As String
        Return IptcEncoding().GetString(IptcTag().Data)
    End Function

    ''' <summary>Starts an empty IPTC block (record version only); 0 when the file has one already.</summary>
    Public Function IPTCCreate() As Integer
        If iptc IsNot Nothing Then Return 0
        iptc = New List(Of Dataset) From {New Dataset With {.Record = 2, .Number = 0, .Data = New Byte() {0, 4}}}
        iptcChanged = True
        Return 1
    End Function

    ''' <summary>Adds a record 2 dataset after those with lower or equal numbers.</summary>
    Public Function IPTCInsertTag(ByVal code As Integer, ByVal text As String) As Integer
        If iptc Is Nothing Then IPTCCreate()
        Dim at As Integer = iptc.FindLastIndex(Function(d) d.Record < 2 OrElse (d.Record = 2 AndAlso d.Number <= code)) + 1
        iptc.Insert(at, New Dataset With {.Record = 2, .Number = CByte(code), .Data = IptcEncoding().GetBytes(If(text, ""))})
        iptcChanged = True
        Return 1
    End Function

    ''' <summary>Sets the current dataset if it has this code, else the first with it; 0 when there is none.</summary>
    Public Function IPTCUpdateTag(ByVal code As Integer, ByVal text As String) As Integer
        If iptc Is Nothing Then Return 0
        Dim at As Integer = If(iptcIndex < iptc.Count AndAlso iptc(iptcIndex).Record = 2 AndAlso iptc(iptcIndex).Number = code,
                               iptcIndex, iptc.FindIndex(Function(d) d.Record = 2 AndAlso d.Number = code))
        If at < 0 Then Return 0
        iptc(at).Data = IptcEncoding().GetBytes(If(text, ""))
        iptcChanged = True
        Return 1
    End Function

    ''' <summary>Removes the current dataset; nonzero when the cursor is then on the next one.</summary>
    Public Function IPTCDeleteTag() As Integer
        IptcTag()
        iptc.RemoveAt(iptcIndex)
        iptcChanged = True
        Return NextIptc(iptcIndex)
    End Function
#End Region

#Region "ICC"
    Public Function ICCProfileExists() As Integer
        Return If(icc IsNot Nothing, 1, 0)
    End Function

    Public Function ICCProfileCreate() As Integer
        icc = New Byte() {}
        Return 1
    End Function

    ''' <summary>The embedded profile's bytes, one character each.</summary>
    Public Function ICCProfileGetDataVBString() As String
        Return If(icc Is Nothing, "", Latin1.GetString(icc))
    End Function

    ''' <summary>Takes the first length characters as the profile to embed at SaveAs (JPEG); returns the number
    ''' stored, 0 when they are no ICC profile ('acsp' at byte 36).</summary>
    Public Function ICCProfileSetDataVBString(ByVal profile As String, ByVal length As Integer) As Integer
        Dim bytes As Byte() = Latin1.GetBytes(profile.Substring(0, Math.Min(length, profile.Length)))
        If bytes.Length < 40 OrElse Encoding.ASCII.GetString(bytes, 36, 4) <> "acsp" Then Return 0
        icc = bytes
        iccChanged = True
        Return bytes.Length
    End Function
#End Region

#Region "Raw rendering"
    ' Rendering NEF raw data (demosaicing with white balance, colour matrix, maps and profiles) is an engine
    ' this control does not carry: get_GetNEFBitmap answers 0, no bitmap, and the settings that feed it are
    ' taken and dropped.

    Public Sub EnableMatrix(ByVal enable As Integer)
    End Sub

    Public Sub SetMatrixValue(ByVal row As Integer, ByVal column As Integer, ByVal numerator As Integer, ByVal denominator As Integer)
    End Sub

    Public Sub SetNEFColorMapVBString(ByVal map As String, ByVal size As Integer)
    End Sub

    Public Sub SetDisplayProfilePaths(ByVal monitorProfile As String, ByVal workingProfile As String)
    End Sub

    ''' <summary>1 when the transform is turned off or its input and output profiles exist, else 0.</summary>
    Public Function SetColorTransform(ByVal enable As Integer, ByVal inputProfile As String, ByVal proofProfile As String, ByVal outputProfile As String) As Integer
        If enable = 0 Then Return 1
        Return If(File.Exists(inputProfile) AndAlso File.Exists(outputProfile), 1, 0)
    End Function

    Public Function get_GetNEFBitmap(ByVal maxSize As Integer, ByVal red As Integer, ByVal green As Integer, ByVal blue As Integer, ByVal mode As Integer) As Integer
        Return 0
    End Function
#End Region

End Class

''' <summary>The creatable class of the control.</summary>
Public Class DPEXIFCtrlClass
    Inherits DPEXIFCtrl
End Class
