Imports Atalasoft.Imaging
Imports Atalasoft.Imaging.Metadata
Imports Atalasoft.ImageProcessing
Imports Atalasoft.Imaging.Codec
Imports Atalasoft.Imaging.Codec.Jpeg
Imports Atalasoft.Imaging.Codec.Tiff
Imports Atalasoft.Imaging.Codec.Wmf
Imports Atalasoft.Imaging.Codec.Pdf
Imports SE.Halligang.CsXmpToolkit
Imports SE.Halligang.CsXmpToolkit.Schemas
Imports System.IO
Imports System.Xml
Imports DigitalPro.exifCode

''' <summary>
''' Holds one image's metadata between loading, editing and saving. Instances wrap a clImage and
''' read from its MetaPath.
''' </summary>
Class dpMeta
    Friend JPEGMarkers As JpegMarkerCollection
    Friend EXIFTags As ExifCollection
    Friend IPTCTags As IptcCollection
    Friend TIFFTags As TiffTagExtendedCollection
    Friend PSTags As PhotoshopResourceCollection
    Friend COMTags As ComTextCollection
    Friend XMPMetaData() As Byte
    Friend XMPDocument As XmlDocument
    Friend SupportsIPTC As Boolean = False


    Private mvar_FileName As String
    Private mvar_clImage As DigitalPro.clImage
    Private mvar_tiffFile As TiffFile
    Private mvar_tiffDirectory As TiffDirectory
    Private mvar_tiffFS As System.IO.FileStream
    Private mvar_LeaveOpen As Boolean

    ''' <summary>
    ''' Copies source into target. In batch mode, an empty or Nothing source leaves target
    ''' unchanged, so blank batch fields do not wipe existing values. Otherwise only Nothing is
    ''' skipped, and an empty source clears target.
    ''' </summary>
    Public Shared Sub FieldUpdate(ByVal source As String, ByRef target As String, ByVal Batch As Boolean)
        If Batch = True Then
            If Not source Is Nothing AndAlso source <> "" Then
                If Not target Is Nothing Then
                    target = String.Copy(source)
                Else
                    target = String.Copy(source)
                End If
            End If
        Else
            If Not source Is Nothing Then
                If Not target Is Nothing Then
                    target = String.Copy(source)
                Else
                    target = String.Copy(source)
                End If
            End If
        End If
    End Sub
    Public Sub New(ByVal OurImage As clImage)
        mvar_FileName = OurImage.MetaPath
        Me.mvar_clImage = OurImage
    End Sub
    ''' <summary>
    ''' ctlexif is ByRef, so a control created here is returned to the caller. A True result from
    ''' GetStandardTags becomes -1 as an Integer and False becomes 0.
    ''' </summary>
    Friend Function Open(ByRef ctlexif As DPEXIFLib.DPEXIFCtrl, ByVal FileName As String) As Integer
        Try
            If ctlexif Is Nothing Then
                ctlexif = New DPEXIFLib.DPEXIFCtrl
            End If
            Dim nRetVal As Integer = ctlexif.Open(FileName)
            If nRetVal <> 0 Then
                nRetVal = GetStandardTags()
            End If
            Return nRetVal
        Catch ex As Exception
            DP.dpEx(ex, "Failed to open image for metadata: " & FileName, False)
            Return 0
        End Try

    End Function
    ''' <summary>
    ''' Copies one tag from the Thumbnail IFD. A tag that is absent is skipped without error.
    ''' </summary>
    Private Sub SafeAdd(ByVal tFrom As ExifCollection, ByVal tTo As ExifCollection, ByVal ID As ExifTagID)
        Dim tExif As ExifTag = tFrom.LookupTag(ID, ExifTagIfd.Thumbnail)
        If tExif IsNot Nothing Then
            tTo.Add(New ExifTag(ID, ExifTagIfd.Thumbnail, tExif.Data, tExif.Type))
        End If

    End Sub
    ''' <summary>
    ''' Releases the stream and directory held open since GetStandardTags. This must run before
    ''' anything else writes to or moves the file if SafeSave is not used.
    ''' </summary>
    Friend Sub Close()
        Try
            If mvar_tiffFS IsNot Nothing Then
                mvar_tiffFS.Close()
            End If
            If mvar_tiffDirectory IsNot Nothing Then
                mvar_tiffDirectory.Dispose()
            End If
            TIFFTags = New DigitalPro.exifCode.TiffTagExtendedCollection
            TIFFTags = Nothing
            If Not mvar_tiffFile Is Nothing Then
                mvar_tiffFile = Nothing
            End If
        Catch ex As Exception
            DP.dpEx(ex, "Failed to close a dpmeta structure", False)
        End Try
    End Sub

    ''' <summary>
    ''' Loads every metadata block this class holds. Each block has its own Try, so one unreadable
    ''' block leaves its field Nothing or unchanged and does not stop the others.
    ''' </summary>
    Friend Function GetStandardTags() As Boolean
        If Not System.IO.File.Exists(mvar_FileName) Then
            Return False
        End If

        Dim mvar_AllDone As Boolean = False
        'gets standard tag for file

        'Using the JpegMarkerCollection() constructor you can create a collection of JPEG markers.
        Try
            JPEGMarkers = New JpegMarkerCollection(mvar_FileName)
        Catch ex As Exception
        End Try

        'Using the ExifParser.ParseFromImage() function you can create a collection of all EXIF
        'tags in an image
        Dim fs As System.IO.FileStream = Nothing
        Try
            Dim Parser As New ExifParser
            ' For NEF, tags are rebuilt one at a time into a new collection. A tag that fails to
            ' copy is logged and skipped, and the rest are still copied.
            If DP.dpIsNEF(mvar_clImage.sFullPath) Then

                fs = New FileStream(mvar_FileName, FileMode.Open, FileAccess.Read)

                Dim TestEXIFTags As ExifCollection = Parser.ParseFromImage(fs)
                EXIFTags = New ExifCollection
                If Not TestEXIFTags Is Nothing Then
                    'HERE IS WHERE WE DROP M1 TAG (MAKERNOTE)
                    For Each itag As ExifTag In TestEXIFTags

                        Try
                            DP.dpLog("Found tag with IFD: " & itag.Ifd.ToString & " & ID: " & itag.ID.ToString & " & Desc: " & itag.ToString, "", False)
                            If itag.ID <> 37500 Then
                                EXIFTags.Add(New ExifTag(itag.ID, itag.Ifd, itag.Data, itag.Type))
                            Else
                                DP.dpLog("Skipped Makernote tag", "", False)
                            End If

                        Catch ex As Exception
                            DP.dpEx(ex, "Failed transferring tag: " & itag.ID, False)

                        End Try
                    Next
                End If

            Else

                Try
                    EXIFTags = Parser.ParseFromImage(Me.mvar_FileName)
                Catch ex As Exception
                    ' On a parse failure EXIFTags is Nothing, and SetDPI, SetSize and
                    ' RemoveOrientation then do nothing.
                    EXIFTags = Nothing
                End Try

            End If
        Catch ex As Exception
            DP.dpEx(ex, "Unable to parse EXIF data from filename: " & mvar_FileName, False)
        Finally
            If Not fs Is Nothing Then
                fs.Close()
            End If
        End Try

        'Using the String XmpNavigator.GetPacket() function you can get the XMP packet as a string.

        'XMPSegmentDate
        'our call here may have already loaded the XMP Data in abbreviated form.
        'we need to know if the file has XMP to load here, which is why I've added XMPSegmentDate to the XMP Metadata structure
        Try
            'since we're going to save file only if there are updates, let's load the XMP Always
            mvar_clImage.LoadXMP(mvar_AllDone)
            If Not mvar_clImage.Meta.XMP.RawData Is Nothing Then
                Dim ourXMP As New clXMP
                ourXMP.WriteToXMP(mvar_clImage.Meta, mvar_clImage.Meta.XMP.RawData)
                XMPDocument = mvar_clImage.Meta.XMP.RawData
            End If
            If Not XMPDocument Is Nothing Then
                Dim sXMPAsData As String = XMPDocument.OuterXml
                XMPMetaData = System.Text.Encoding.UTF8.GetBytes(sXMPAsData)
            End If

        Catch ex As Exception
            DP.dpEx(ex, "Unable to get XMP data from filename: " & mvar_FileName, False)
        End Try

        'we have to do IPTC after XMP because sometimes we need IPTC to create an XMP segment for a RAW---see examples
        Try
            ' For NEF, IPTC is built from the catalog metadata, not read from the file. This needs
            ' the XMP load above to have run first.
            If DP.dpIsNEF(mvar_FileName) Then
                IPTCTags = New Atalasoft.Imaging.Metadata.IptcCollection
                exifTransferIPTCData(mvar_clImage.Meta, IPTCTags)
                SupportsIPTC = True
            Else
                Dim ImageIPTCData As New IptcParser()
                Try

                    IPTCTags = mvar_clImage.GetIPTCfromFile(mvar_FileName)
                Catch ex As Exception
                    DP.dpEx(ex, "Failed to load IPTC data for: " & mvar_FileName, False)
                    ImageIPTCData = Nothing
                    SupportsIPTC = False
                End Try
            End If
        Catch ex As Exception
            DP.dpEx(ex, "Failure loading iptc data for image: " & mvar_FileName & " for processing.", False)
        End Try

        If DP.dpIsTIFF(mvar_FileName) Then
            Try  'parsing astonishingly easy
                Dim ImageTiffTags As New TiffTagCollection()
                If DP.dpIsGALNORIA() Then DP.dpLog("GC Memory before Getting Tags: ", System.GC.GetTotalMemory(False).ToString, False)
                ' This stream and the TiffFile stay open after this method returns, because
                ' SafeSave writes from them. They are released by Close or SafeSave.
                ' FileShare.Read lets other readers open the file meanwhile.
                mvar_tiffFS = New System.IO.FileStream(mvar_FileName, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
                mvar_tiffFile = New Atalasoft.Imaging.Codec.Tiff.TiffFile
                mvar_tiffFile.Read(mvar_tiffFS)
                ' Only the first image directory is read and later rewritten.
                mvar_tiffDirectory = mvar_tiffFile.Images(0)
                Try
                    TIFFTags = New DigitalPro.exifCode.TiffTagExtendedCollection(mvar_tiffDirectory.Tags)
                Catch ex As Exception
                    DP.dpEx(ex, "Failed to Create Tiff Tag Extended Collection", False)
                End Try

                If Not EXIFTags Is Nothing Then mvar_tiffDirectory.ExifTags = EXIFTags
            Catch ex As Exception
                DP.dpEx(ex, "Unable to parse TIFFTags data from filename: " & mvar_FileName, False)
            Finally
            End Try
        End If

        'Using the ComTextParser class you can parse the JPEG COM marker block into an
        'ComTextCollection object
        Try
            Dim Parser As New ComTextParser
            COMTags = Parser.ParseFromImage(mvar_FileName)
        Catch ex As Exception
            DP.dpEx(ex, "Unable to parse COM data from filename: " & mvar_FileName, False)
        End Try

        'Using the PhotoshopResourceParser class you can parse the PhotoshopResource block into a
        'PhotoshopResource collection.
        Try
            Dim psParser As New PhotoshopResourceParser()
            PSTags = psParser.ParseFromImage(mvar_FileName)
        Catch ex As Exception
            DP.dpEx(ex, "Unable to read photoshop resources from : " & mvar_FileName, False)
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Merges edited metadata into the collections loaded by GetStandardTags: IPTC, XMP, TIFF tags
    ''' and Photoshop resources. Nothing is written to disk until SafeSave.
    ''' </summary>
    Friend Function UpdateStandardTags(ByVal newMeta As imageDB.ImageMetaData) As Boolean
        If IPTCTags Is Nothing Then
            IPTCTags = New Atalasoft.Imaging.Metadata.IptcCollection
        End If
        Try
            If IPTCTags IsNot Nothing Then exifTransferIPTCData(newMeta, Me.IPTCTags)
            Dim ourXMP As New clXMP
            Try
                ' Both branches seed a missing document, so WriteToXMP always has a target.
                If XMPDocument Is Nothing AndAlso Not mvar_clImage.Meta.XMP.XMPSegmentDate = Nothing Then
                    XMPDocument = clXMP.XMPSeed()
                Else
                    If XMPDocument Is Nothing Then
                        XMPDocument = clXMP.XMPSeed()
                    End If
                End If
                ourXMP.WriteToXMP(Me.mvar_clImage.Meta, Me.XMPDocument)
            Catch ex As Exception
                DP.dpEx(ex, "Failed to create XMP segment for file annotation", False)
            End Try
            'first things first convert XMPDocument to string afterward --- XMPMetaData if it exists
            Dim XMPDataSerial() As Byte = Nothing
            If Not XMPDocument Is Nothing Then
                Dim sXMPAsData As String = XMPDocument.OuterXml
                XMPDataSerial = System.Text.Encoding.UTF8.GetBytes(sXMPAsData)
            End If
            If Not mvar_tiffDirectory Is Nothing AndAlso Not EXIFTags Is Nothing Then
                mvar_tiffDirectory.ExifTags = EXIFTags
            End If

            Dim bIPT As Boolean = False
            Dim bLogData As Boolean = False
            Dim oldStat As TiffTagExtended = Nothing
            If Not IPTCTags Is Nothing Then
                'Convert and write IPTC as bytes arry written to serialized data block
                If TIFFTags Is Nothing Then TIFFTags = New exifCode.TiffTagExtendedCollection(New TiffTagCollection)
                ' IPTC is written as a raw byte block in TIFF tag 33723. The first existing 33723
                ' tag is removed so the file keeps a single IPTC block.
                Dim tagX As New TiffTagExtended(New TiffTag(33723, IPTCTags.CreateIptcDataBlock, TiffTagDataType.Byte))
                If Not tagX Is Nothing Then
                    For Each pstag As TiffTagExtended In TIFFTags
                        If pstag.ID = 33723 Then
                            TIFFTags.Remove(pstag)
                            Exit For
                        End If
                    Next
                End If


                TIFFTags.Add(tagX)

                Dim laststat330 As TiffTagExtended = Nothing

                ' Tags 34377 and 330 are only noted inside the loop and removed after it, so the
                ' collection is not changed while it is being enumerated. For 330, only the last
                ' match is removed.
                For Each pstag As TiffTagExtended In TIFFTags
                    ' An existing tag 700 gets the new XMP bytes in place. bIPT records this so
                    ' that a second 700 is not added below.
                    If Not XMPDataSerial Is Nothing AndAlso pstag.ID = 700 Then
                        pstag.Data = XMPDataSerial
                        bIPT = True
                    End If
                    If pstag.ID = 34377 Then ' has to be 8-bit or will cause Adobe Photoshop misery
                        oldStat = pstag

                    End If
                    If pstag.ID = 330 AndAlso DP.dpIsTIFF(newMeta.FullPath) Then  ' has to be 32-bit to prevent ACDSee from throwing Ebadstack

                        If Not laststat330 Is Nothing And DP.dpIsGALNORIA Then MsgBox("Found 2 330 Tags!")
                        laststat330 = pstag
                    End If
                Next
                If Not laststat330 Is Nothing Then TIFFTags.Remove(laststat330)

                If Not TIFFTags Is Nothing AndAlso Not oldStat Is Nothing Then
                    Try
                        TIFFTags.Remove(oldStat)

                    Catch ex As Exception
                        DP.dpEx(ex, "Okay--didn't remove pstag", False)
                    End Try

                End If

            End If

            ' This is reached only when no tag 700 was found, so the file ends up with exactly one
            ' XMP tag.
            If Not XMPDataSerial Is Nothing AndAlso bIPT = False Then TIFFTags.Add(New TiffTagExtended(New TiffTag(700, XMPDataSerial, TiffTagDataType.Byte)))

            If Not mvar_tiffFile Is Nothing AndAlso Not mvar_tiffDirectory Is Nothing AndAlso Not TIFFTags Is Nothing Then
                ' The first TIFF directory is rebuilt from TIFFTags. Any tag removed from TIFFTags
                ' above is therefore dropped from the saved file.
                mvar_tiffDirectory.Tags.Clear()
                For Each tag As TiffTag In TIFFTags
                    mvar_tiffDirectory.Tags.Add(tag)
                Next

            End If

            'now the PhotoShop Resource for XMP at the Photoshop Level so reader can find XMP data
            Dim bXMP As Boolean = False
            ' Photoshop resource 1060 carries the same XMP bytes, so XMP is stored both as a TIFF
            ' tag and at the Photoshop resource level. An existing resource is overwritten,
            ' otherwise one is added.
            If Not XMPDataSerial Is Nothing AndAlso Not PSTags Is Nothing Then
                For Each psTag As PhotoshopResource In PSTags
                    If psTag.ID = 1060 Then
                        psTag.Data = XMPDataSerial
                        bXMP = True
                    End If
                Next
                If bXMP = False Then
                    PSTags.Add(New PhotoshopResource(1060, XMPDataSerial, "XMP Data"))
                End If
            End If

        Catch ex As Exception
            DP.dpEx(ex, "Failed in Update Standard Tags for: " & mvar_FileName, False)
        End Try

    End Function
    Friend Function SafeSave(ByVal eMeta As imageDB.ImageMetaData, Optional ByVal bClose As Boolean = True) As Boolean
        'NEED TO RETHINK THIS AT A LATER DATE, Hopefully Atalasoft will bring this in house as an option
        'Hence this shouldn't be a big deal.
        Dim sPafFile As String = Me.mvar_clImage.sFullPath
        'C'RITICAL issue here:
        'SOMETIMES HIRES Saving appears to not be affected--- ie user expects hires after edit but gets another resolution---
        'HENCE the file or reference is incorrect or one of the metadata items is getting lost.
        Dim sbackup As String = ""
        Dim bNoChange As Boolean = True
        Try
            ' A mismatch means the file on disk changed after the catalog last recorded it.
            ' UpdateFileDate later receives this flag.
            If File.GetLastWriteTimeUtc(sPafFile) <> eMeta.FileModifiedUTC Then
                bNoChange = False
            End If

            ' SOMETIMES IN TESTING, FILES GET MODIFIED BY ANOTHER PROCESS JUST BEFORE DP SAVE
            ' WHICH CAN TRIP UP THE PROBLEM HERE AND "ASYNC" -- WILL DO BETTER TO CHANGE TO SYNC OPERATION IF AVAILABLE IN FUTURE

            '1. Does Have Embedded XMP in file
            '2. ONE OF THE IMPORTANT FILE FORMATS TIFF, PSD, DNG (DOES IT SUPPORT XMP or IPTC MEDIA

            If DP.dpIsTIFF(sPafFile) Then
                ' mvar_tiffFile exists only if GetStandardTags parsed this file as TIFF. Without
                ' it, nothing is written.
                If Not mvar_tiffFile Is Nothing Then
                    Dim SaveFileName As String = DP.dpTempFile(DP.dpExt(sPafFile), "")
                    'now we want a custom temp file here...the directory should be clear and not multiple at one time
                    If File.Exists(SaveFileName) Then
                        Try
                            File.Delete(SaveFileName)
                        Catch ex As Exception
                            DP.dpEx(ex, "Can't delete tempfile: " & SaveFileName, False)
                            Return False
                        End Try
                    End If

                    Dim tFS As System.IO.FileStream = Nothing
                    Try
                        ' FileMode.Create truncates any existing file. Failing here returns False
                        ' with the original untouched.
                        tFS = New System.IO.FileStream(SaveFileName, FileMode.Create, FileAccess.Write)
                    Catch ex As Exception
                        'the first open failed -- we don't want to use temp file or delete the original
                        DP.dpEx(ex, "Failed to open temp file for save of: " & sPafFile, False)
                        Return False
                    End Try

                    Try
                        Try  'this code is all about saving the file according to Microsoft safe protocols for stress testing
                            mvar_tiffFile.Save(tFS)
                            'Since we want a potential backup file for safety,
                            'we need to close out this file stream and then shuffle image and metadata about
                            mvar_tiffFS.Close()
                            tFS.Close()
                            ' Order matters from here: both streams are closed before any move,
                            ' because the original cannot be renamed while mvar_tiffFS still holds
                            ' it open. The new file is fully written to the temp path before the
                            ' original is touched.
                            sbackup = DP.dpBackupFile(sPafFile)

                            'we have 3 files here:
                            'sPafFile: is the original file -- currently still open as a filestream
                            'save filename is the name of the temp file with metadata (error save case, we don't modify the file at all)
                            'backup is the original file (success save case, we try to swap out the saved file -- some race conditions here have been seen

                            'BEFORE WE CLOSE, if all went well, we swap files, update our database, and "delete" the old file
                            'implicit is that failure of any of these steps defaults to metadata loss situation but with original data and metadata intact
                            'hence later file swaps are  move operations btw the location(s) on same drive as original.
                            File.Move(sPafFile, sbackup)
                            File.Move(SaveFileName, sPafFile)

                            ' bNoChange was taken before the save, so the stored date is compared
                            ' with the file as it was before this write, not with the file this
                            ' method just produced.
                            eMeta.UpdateFileDate(bNoChange, sPafFile)
                            If File.Exists(sPafFile) Then ''Because they may pass the file date comparision in the meantime
                                If File.Exists(sPafFile) Then
                                    ' The backup is deleted only once the replaced file is
                                    ' confirmed at the original path.
                                    File.Delete(sbackup)
                                Else

                                    DP.dpLog("Failed Length Check!, for file: ", sPafFile & " Backup in: " & sbackup, True)

                                End If
                            End If

                        Catch ex As Exception
                            'the major error case here is that all files have been moved or modified to some degree
                            'we have to do a reverse step to get back to the original
                            'implicitly saying no failure case on a reverse step
                            DP.dpEx(ex, "Failed to save TIFF data to: " & sPafFile & ", Backups in: " & SaveFileName & ", and: " & sbackup, True)
                            If sbackup <> "" AndAlso File.Exists(sbackup) AndAlso Not File.Exists(sPafFile) Then File.Move(sbackup, sPafFile)
                            If DP.dpIsGALNORIA Then DP.dpLog("GC Memory Exception Safe Save: ", System.GC.GetTotalMemory(False).ToString, False)

                            Return False
                        Finally
                            If Not tFS Is Nothing Then tFS.Close()
                            If Not mvar_tiffFS Is Nothing Then mvar_tiffFS.Close()
                            ' This runs on success and on failure. After a successful swap the
                            ' temp name no longer exists. After a failed save the partial temp
                            ' file is removed, and the original or its backup is left in place.
                            If File.Exists(SaveFileName) Then File.Delete(SaveFileName)

                        End Try
                    Catch ex As Exception
                        DP.dpEx(ex, "Failed to save TIFF temp file: " & SaveFileName & " for: " & sPafFile, False)
                    End Try
                Else
                    'cannot get file if tiff file not initialized -- possible memory error
                End If

            ElseIf DP.dpIsPSD(sPafFile) OrElse DP.dpIsDNG(sPafFile) OrElse DP.dpIsMedia(sPafFile) Then
                Dim FileXMP As Xmp = Nothing

                'Update XMP first?  ideally need it in a function
                'OK - 3012, the test here is that we have XMP Data to save
                If Not XMPMetaData Is Nothing Then
                    DP.dpLog("Before initializing XMP Library", "", True)
                    XmpFiles.Initialize()
                    XmpCore.Initialize()
                    DP.dpLog("After initializing XMP Library", "", True)
                    '(FILE, JPG, PSD, TIF, GIF, JP2, MP4, M4A, M4V, PDF, WMAV, WMAA)
                    Try
                        FileXMP = Xmp.FromFile(sPafFile, XmpFileMode.ForUpdate)
                        DP.dpLog("After loading XMP data from file: ", sPafFile, True)
                        If Not FileXMP Is Nothing Then
                            Dim sXMPAsString As String = System.Text.Encoding.UTF8.GetString(XMPMetaData)
                            If Not sXMPAsString Is Nothing AndAlso sXMPAsString <> "" Then
                                ' The stored packet is parsed into the file's own XMP object, and
                                ' Save writes it back in place. No temp or backup file is used on
                                ' this path.
                                FileXMP.XmpCore.ParseFromBuffer(sXMPAsString)
                                'SO XMP Data Seems to be getting incorrectly translated around here or is not present at all
                                'Are IPTC tags being read & changed?
                                'So the XMP DOcument & IPTC is not as expected
                                'Sometimes, not present
                                'Sometimes present at wrong date

                                DP.dpLog("Ready to Save with XMP Library", "", True)
                                FileXMP.Save()
                                DP.dpLog("After Saving with XMP Library", "", True)

                            End If
                        End If


                    Catch ex As Exception
                        DP.dpEx(ex, "Failed to update XMP data in Photoshop file: " & sPafFile, False)
                    Finally
                        If Not FileXMP Is Nothing Then
                            FileXMP.Dispose()
                            ' This is in Finally, so the catalog date is updated whenever the file
                            ' was opened for update, even if parsing or saving threw.
                            eMeta.UpdateFileDate(bNoChange, sPafFile)
                        End If
                    End Try

                End If

            End If
        Catch ex As Exception
            DP.dpEx(ex, "Error in Safe Save", False)
        End Try
        'SO BASED ON THIS, THE QUESTION IS: IS PHOTOSHOP actually picking up XMP CHANGES from XMP ENGINE?? Or not?????

    End Function

    ''' <summary>
    ''' The Thumbnail IFD is checked first, then Exif. The tag is removed only when its value is
    ''' neither 0 nor 1. Returns True only when a tag was actually removed.
    ''' </summary>
    Friend Function RemoveOrientation() As Boolean
        If Not EXIFTags Is Nothing Then
            Dim tOrientation As ExifTag = EXIFTags.LookupTag(ExifTagID.Orientation, ExifTagIfd.Thumbnail)
            If tOrientation Is Nothing Then
                tOrientation = EXIFTags.LookupTag(ExifTagID.Orientation, ExifTagIfd.Exif)
            End If
            If tOrientation IsNot Nothing Then
                If CUShort(tOrientation.Data).ToString <> "0" AndAlso CUShort(tOrientation.Data).ToString <> "1" Then
                    Try
                        EXIFTags.Remove(tOrientation)
                        Return True
                    Catch ex As Exception
                        DP.dpEx(ex, "Unable to remove the Orientation tag!", False)
                        Return False
                    End Try

                End If

            End If

        End If
        Return False
    End Function
    Friend Function SetDPI(ByVal newDPI As Integer) As Boolean
        Dim b As Boolean = False
        If Not EXIFTags Is Nothing Then
            Try

                Dim tDPI As ExifTag = EXIFTags.LookupTag(ExifTagID.XResolution, ExifTagIfd.Thumbnail)
                If tDPI Is Nothing Then
                    tDPI = EXIFTags.LookupTag(ExifTagID.XResolution, ExifTagIfd.Exif)
                End If
                Dim tDPI2 As ExifTag = EXIFTags.LookupTag(ExifTagID.YResolution, ExifTagIfd.Thumbnail)
                If tDPI2 Is Nothing Then
                    tDPI2 = EXIFTags.LookupTag(ExifTagID.YResolution, ExifTagIfd.Exif)
                End If
                ' The DPI is stored as a whole-number rational, for example 300 becomes 300/1. The
                ' same value goes into X and Y.
                Dim nDPI As New Rational(newDPI, 1)
                If tDPI Is Nothing Then
                    ' New resolution tags go into the Exif IFD, while SetSize creates its tags in
                    ' the Thumbnail IFD.
                    tDPI = New ExifTag(ExifTagID.XResolution, ExifTagIfd.Exif, nDPI, TiffTagDataType.Rational)
                    EXIFTags.Add(tDPI)
                    b = True
                Else
                    Try
                        tDPI.Data = nDPI
                        b = True
                    Catch ex As Exception
                        DP.dpEx(ex, "Unable to update DPI tag!", False)
                        Return False
                    End Try

                End If
                If tDPI2 Is Nothing Then
                    tDPI2 = New ExifTag(ExifTagID.YResolution, ExifTagIfd.Exif, nDPI, TiffTagDataType.Rational)
                    EXIFTags.Add(tDPI2)
                    b = True
                Else
                    Try
                        tDPI2.Data = nDPI
                        b = True
                    Catch ex As Exception
                        DP.dpEx(ex, "Unable to update DPI tag!", False)
                        Return False
                    End Try

                End If

            Catch ex As Exception
                DP.dpEx(ex, "Failed to set dpi", False)
            End Try

        End If
        Return b

    End Function
    Friend Function SetSize(ByVal width As Integer, ByVal height As Integer) As Boolean
        Dim b As Boolean = False
        If Not EXIFTags Is Nothing Then
            ' These conversions are outside any Try. A width or height above 32767 does not fit a
            ' Short and throws before any tag is changed.
            Dim tWidth As Short = width
            Dim tHeight As Short = height
            Dim eWidth As ExifTag = EXIFTags.LookupTag(ExifTagID.ExifImageWidth, ExifTagIfd.Thumbnail)
            If eWidth Is Nothing Then
                eWidth = EXIFTags.LookupTag(ExifTagID.ExifImageWidth, ExifTagIfd.Exif)
            End If
            Dim eHeight As ExifTag = EXIFTags.LookupTag(ExifTagID.ExifImageHeight, ExifTagIfd.Thumbnail)
            If eHeight Is Nothing Then
                eHeight = EXIFTags.LookupTag(ExifTagID.ExifImageHeight, ExifTagIfd.Exif)
            End If
            ' Returns True if either dimension was set. Any failed update returns False at once,
            ' even if the width was already changed.
            If eWidth Is Nothing Then
                eWidth = New ExifTag(ExifTagID.ExifImageWidth, ExifTagIfd.Thumbnail, tWidth, TiffTagDataType.UInt16)
                EXIFTags.Add(eWidth)
                b = True
            Else
                Try
                    eWidth.Data = tWidth
                    b = True
                Catch ex As Exception
                    DP.dpEx(ex, "Unable to update Width tag!", False)
                    Return False
                End Try
            End If
            If eHeight Is Nothing Then
                eHeight = New ExifTag(ExifTagID.ExifImageHeight, ExifTagIfd.Thumbnail, tHeight, TiffTagDataType.UInt16)
                EXIFTags.Add(eHeight)
                b = True
            Else
                Try
                    eHeight.Data = tHeight
                    b = True
                Catch ex As Exception
                    DP.dpEx(ex, "Unable to update Height tag!", False)
                    Return False
                End Try
            End If
        End If
        Return b
    End Function


End Class
