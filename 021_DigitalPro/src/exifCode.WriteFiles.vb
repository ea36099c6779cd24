' Writes edited caption metadata (IPTC and XMP) back into image files, and dumps a file's full
' metadata through an external command-line tool. Each writer first checks the format with
' IPTCisOkay and notes whether the file on disk still has the write time stored in the old
' metadata record. It then builds a tagged copy, rejects that copy if it is under 90% of the
' original's size, copies it over the original (offering to clear a read-only attribute), and
' updates the record's file date. IPTCWriteFile and IPTCSetUrgency drive a COM metadata control
' that is opened before tags are edited and closed and released afterwards, and IPTCModifyTag
' walks that control's tag cursor to update or insert one tag. ShowAllData starts the tool and
' collects its standard output through ReadProcessOutput.
Imports System
Imports System.Data
Imports System.IO
Imports System.Xml
Imports System.Text
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports DevExpress.Xpo
Imports DevExpress.XtraEditors
Imports DigitalPro.fileCode
Imports Atalasoft.Imaging.Codec
Imports Atalasoft.Imaging
Imports Atalasoft.Imaging.Metadata
Imports DPEXIFLib


Partial Public Module exifCode


    '##############################################################################################
    ' This code writes XMP information back to an image file
    '##############################################################################################
    Public Function XMPWriteImageFile(ByRef oldEStruct As imageDB.ImageMetaData, _
                                      ByRef newEstruct As imageDB.ImageMetaData, _
                                      ByRef bBatchAdd As Boolean, _
                                      bSync As Boolean) As Boolean
        Const thisProcedure As String = "exifCode.XMPWriteImageFile"

        Dim dtNow As Date
        Dim bSafe As Boolean
        Dim XMP As clXMP
        Dim iptcColl As Atalasoft.Imaging.Metadata.IptcCollection
        Dim m_Xmp As XmlDocument
        Dim ext As String
        Dim fname As String = oldEStruct.FullPath
        Dim tempFileName As String
        Dim captionedFileName As String
        Dim appMarkers As JpegMarkerCollection
        Dim encoder As ImageEncoder
        Dim newMarker As JpegMarker
        Dim imageOrigInfo As FileInfo
        Dim newCaptionedImage As FileInfo

        ' Formats rejected by IPTCisOkay stop here, before any temporary file exists.
        If Not IPTCisOkay(fname) Then Return False

        bSafe = True
        ' bSafe becomes False when the file's UTC write time no longer matches the one held in the
        ' old record, meaning the file changed since it was read; UpdateFileDate receives this
        ' flag after the overwrite.
        If Not (File.GetLastWriteTimeUtc(fname) = oldEStruct.FileModifiedUTC) Then bSafe = False

        ext = dpExt(fname)

        ' GetTempFileName creates an empty file for each name; the captioned one is deleted
        ' straight away, so only the encoder's output can appear at that path.
        tempFileName = Path.GetTempFileName()
        captionedFileName = Path.GetTempFileName()
        File.Delete(captionedFileName)
        Try
            iptcColl = Nothing

            ' All encoding reads from this copy, so the original is untouched until the final
            ' File.Copy over it.
            Try : File.Copy(fname, tempFileName, True) : Catch ex As Exception : dpEx(ex, "Failed initial copy") : Return False : End Try

            ' iptcColl is still Nothing when passed here; the same variable is later assigned to
            ' the encoder as its IPTC tags.
            exifTransferIPTCData(newEstruct, iptcColl)

            XMP = New clXMP

            ' If the old record has no cached XMP, it is loaded from the temporary copy; when that
            ' also yields nothing, the next line starts from clXMP's seed document, so WriteToXMP
            ' always gets a document.
            If oldEStruct.XMP.RawData Is Nothing Then oldEStruct.LoadXMP(tempFileName, tempFileName, False)
            If Not oldEStruct.XMP.RawData Is Nothing Then m_Xmp = oldEStruct.XMP.RawData Else m_Xmp = XMP.XMPSeed
            ' Now write back new data
            XMP.WriteToXMP(newEstruct, m_Xmp)

            ' Write JPG Files...
            If dpIsJPG(fname) Then
                encoder = New JpegEncoder
                ' Existing markers are read from the temporary copy and handed back to the
                ' encoder, so markers other than IPTC and XMP are carried into the new file.
                appMarkers = New JpegMarkerCollection(tempFileName)
                For Each newMarker In appMarkers
                    If newMarker.Type = JpegMarkerTypes.Xmp Then
                    End If
                Next

                CType(encoder, JpegEncoder).AppMarkers = appMarkers
                CType(encoder, JpegEncoder).IptcTags = iptcColl
                ' The XMP packet is the document's OuterXml encoded as UTF-8 bytes.
                If Not (m_Xmp Is Nothing) Then CType(encoder, JpegEncoder).Xmp = System.Text.Encoding.UTF8.GetBytes(m_Xmp.OuterXml.ToString)

                ' The marked-up JPEG is written to captionedFileName, and the temporary copy stays as
                ' the source.
                Try : CType(encoder, JpegEncoder).CopyJpegWithNewMarkers(tempFileName, captionedFileName) : Catch ex As Exception : dpEx(ex, "Failed to copy temp file") : Return False : End Try
            Else
                ' Write PSD Files...
                If dpIsPSD(fname) Then
                    ' For PSD only the encoder's IPTC tags are set and a message is shown; no
                    ' captioned file is written on this branch.
                    encoder = New PsdEncoder
                    CType(encoder, PsdEncoder).IptcTags = iptcColl
                    MsgBox("Writing Meta not supported to PSD yet")
                End If
            End If
            Try
            Catch ex As Exception : dpEx(ex, "Failed to save IPTC Tagged Temporary file: " & captionedFileName & " for image: " & fname) : dpLog("Error saving IPTC Captioning Data for: " & fname) : Return False : End Try

            imageOrigInfo = New FileInfo(fname)
            newCaptionedImage = New FileInfo(captionedFileName)

            ' Size guard: with a 10,000,000-byte original the captioned file must be at least
            ' 9,000,000 bytes; an 8,500,000-byte result is logged as a runt and False is returned
            ' with the original unchanged.
            If newCaptionedImage.Length < (0.9 * imageOrigInfo.Length) Then
                dpLog("Panic: Created Runt captioned file from: " & fname) : Return False
            Else
                Try
                    ' The captioned file is stamped with the current local and UTC time; a failure
                    ' here is only logged and the write continues.
                    dtNow = Now
                    newCaptionedImage.LastWriteTime = dtNow
                    newCaptionedImage.LastWriteTimeUtc = dtNow.ToUniversalTime
                Catch ex As Exception : dpEx(ex, "Failed to set update time.") : End Try


                Try
                    Try
                        ' The record's file date is updated only after the original has been
                        ' overwritten, with bSafe passed along.
                        File.Copy(captionedFileName, fname, True)
                        oldEStruct.UpdateFileDate(bSafe)
                    Catch ex As UnauthorizedAccessException
                        ' A read-only original raises UnauthorizedAccessException; the user
                        ' chooses whether to clear its attributes to Normal and retry the copy,
                        ' and answering No returns False.
                        If XtraMessageBox.Show("The image: " & fname & " is read-only. Do you want DigitalPro to try to over-write it anyway?", "Overwrite?", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                            Try
                                Dim foInfo As New FileInfo(fname)
                                foInfo.Attributes = FileAttributes.Normal
                                File.Copy(captionedFileName, fname, True)
                                oldEStruct.UpdateFileDate(bSafe)
                                ' The captioned file's attributes are reset to Normal on both the
                                ' success and failure paths before the Finally block deletes it.
                                File.SetAttributes(captionedFileName, FileAttributes.Normal)
                            Catch ex1 As Exception
                                dpError("Failed to reset read-only attributes and write image file: " & fname)
                                File.SetAttributes(captionedFileName, FileAttributes.Normal)
                                Return False
                            End Try

                        Else
                            Return False
                        End If
                    Catch ex As Exception : dpEx(ex, "Unable to copy: " & captionedFileName & " to: " & fname & "adding IPTC.") : Return False : End Try
                    ' The successful overwrite is the one path that returns True.
                    Return True
                Catch ex As Exception : dpError("Writing IPTC info, Captioned image is in: " & captionedFileName & ". Original is: " & fname & ". Error is: " & ex.ToString) : Return False
                Finally
                    ' Both temporary files are removed whether or not the overwrite worked; the
                    ' outer Finally repeats this, and the File.Exists guards make the second pass
                    ' harmless.
                    If File.Exists(tempFileName) Then File.Delete(tempFileName)
                    If File.Exists(captionedFileName) Then File.Delete(captionedFileName)
                End Try
            End If
        Catch ex As Exception
            ' Exceptions before the size guard end here; the function then ends without an
            ' explicit Return, so the caller receives False.
            dpEx(ex, "Error writing XMP Data to File")
        Finally
            If File.Exists(tempFileName) Then File.Delete(tempFileName)
            If File.Exists(captionedFileName) Then File.Delete(captionedFileName)
        End Try

    End Function
    ''' <summary>
    ''' Writes IPTC tags through the COM control into a sibling file in the same folder, named with
    ''' "-iptc" before the extension (photo.jpg gives photo-iptc.jpg), then copies that file over
    ''' the original; returns False on any failed step.
    ''' </summary>
    Public Function IPTCWriteFile(ByRef oldEStruct As imageDB.ImageMetaData, ByRef newEstruct As imageDB.ImageMetaData, ByRef sFileName As String, ByRef bBatchAdd As Boolean, bSync As Boolean) As Boolean
        Const thisProcedure As String = "dpTX.IPTCwrite"
        ' Returns false if there was a problem writing the metadata.
        ' A new image is created when modifying exif data to avoid modifying the original file.

        Dim secondaryIPTCCode As Integer
        Dim IPTCcode As Integer
        Dim bSafe As Boolean
        ' The control is created up front so the outer Finally can always close it and release the
        ' COM object.
        Dim ctlEXIF As DPEXIFLib.DPEXIFCtrl = New DPEXIFLib.DPEXIFCtrlClass
        Dim ext As String
        Dim tempFullName As String
        Dim bIPTCOK As Boolean
        Dim evImage As New clImage
        bSafe = True

        Try
            Try
                If Not IPTCisOkay(sFileName) Then Return False

                If Not (File.GetLastWriteTimeUtc(sFileName) = oldEStruct.FileModifiedUTC) Then bSafe = False

                ext = dpExt(sFileName)
                tempFullName = Path.Combine(Path.GetDirectoryName(sFileName), Path.GetFileNameWithoutExtension(sFileName) & "-iptc." & ext)

                ' An exception from Open is turned into code 0, so both a throw and a zero return
                ' are reported as "unable to open".
                Try : IPTCcode = ctlEXIF.Open(sFileName) : Catch ex As Exception : dpEx(ex, "Failed to open file for exif: " & sFileName) : IPTCcode = 0 : End Try

                If IPTCcode = 0 Then
                    dpError("Unable to open image file: " & sFileName & " to read IPTC information.")
                    Return False
                End If

                ' Read-only files are refused here, before any tags are written or a sibling file
                ' is made.
                If fileCode.IsReadOnly(sFileName) Then
                    dpError("The image: " & sFileName & " is marked read-only and can not be captioned.")
                    Return False
                End If

                Try
                    evImage.Init(oldEStruct.FullPath, oldEStruct.FileTitle)
                    ' When the old and new records are different objects, exifLoad reloads the
                    ' file's metadata through the control; otherwise the control only reopens the
                    ' file. A failure in either case is logged and the write goes on.
                    If Not oldEStruct Is newEstruct Then
                        Dim tb As System.Windows.Forms.TextBox = Nothing
                        Dim wInit As Boolean = True
                        secondaryIPTCCode = exifLoad(evImage, tb, wInit, ctlEXIF)
                    Else
                        secondaryIPTCCode = ctlEXIF.Open(evImage.sFullPath)
                    End If
                Catch ex As Exception : dpEx(ex, "failed to load exif data") : End Try

                ' IPTCFirstTag returning 0 means no IPTC tag could be positioned, so a segment is
                ' created before the tags are written; the outcome is only logged.
                If ctlEXIF.IPTCFirstTag = 0 Then
                    bIPTCOK = CBool(ctlEXIF.IPTCCreate)
                    If Not bIPTCOK Then
                        dpLog("Failed Creating IPTC Segment with code: " & bIPTCOK.ToString, ". May already exist?")
                    Else
                        dpLog("Created IPTC Segment with code: " & bIPTCOK.ToString, "", False)
                    End If
                End If
                ' Tags are written into the control's open image while it is still open; SaveAs
                ' below then writes the result to the sibling file.
                IPTCWriteTags(ctlEXIF, oldEStruct, newEstruct, bBatchAdd, bSync)

                Try
                    bIPTCOK = CBool(ctlEXIF.SaveAs(tempFullName))
                Catch ex As Exception
                    dpEx(ex, "Failed to save IPTC Tagged Temporary file: " & tempFullName & " for image: " & sFileName)
                    dpLog("Error saving IPTC Captioning Data for: " & sFileName) : Return False : End Try

                Dim iptCapImage As FileInfo = New FileInfo(sFileName)
                Dim iptCaptionedImageName = New FileInfo(tempFullName)
                ' Same 90% runt guard as the XMP path; on failure the control is closed and the
                ' sibling file deleted, so nothing is left behind.
                If iptCaptionedImageName.Length < (0.9 * iptCapImage.Length) Then
                    dpLog("Panic: Created Runt captioned file from: " & sFileName)
                    ctlEXIF.Close()
                    If File.Exists(tempFullName) Then File.Delete(tempFullName)
                    Return False
                End If

                ' The control is closed before the sibling file is stamped; the record's file date
                ' is updated here with bSafe and the file path, before the copy over the original.
                ctlEXIF.Close()
                Dim dtnow As Date = Now
                iptCaptionedImageName.LastWriteTime = dtnow
                iptCaptionedImageName.LastWriteTimeUtc = dtnow.ToUniversalTime
                oldEStruct.UpdateFileDate(bSafe, sFileName)

            Catch ex3 As Exception
                dpEx(ex3, "Not able to modify IPTC info for: " & sFileName & " with exc: " & ex3.ToString)
                Return False
            Finally
                ' Close is called again in both Finally blocks, so the control is closed on every
                ' exit path.
                ctlEXIF.Close()
            End Try

            Try
                ' A read-only original prompts the user, as in the XMP path; No returns False and
                ' leaves the sibling file in place.
                Try : File.Copy(tempFullName, sFileName, True) : Catch ex As UnauthorizedAccessException
                    If XtraMessageBox.Show("The image: " & sFileName & " is read-only. Do you want DigitalPro to try to over-write it anyway?", "Overwrite?", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                        Try
                            Dim foInfo As New FileInfo(sFileName)
                            foInfo.Attributes = FileAttributes.Normal
                            File.Copy(tempFullName, sFileName, True)
                            File.SetAttributes(tempFullName, FileAttributes.Normal)
                        Catch ex1 As Exception
                            dpEx(ex1, "Failed to reset read-only attributes and write image file: " & sFileName)
                            File.SetAttributes(tempFullName, FileAttributes.Normal)
                            Return False
                        End Try

                    Else
                        Return False
                    End If
                Catch ex As Exception : dpEx(ex, "Unable to copy: " & tempFullName & " to: " & sFileName & "adding IPTC.")
                    ' On any other copy failure the sibling file is deliberately not deleted, and
                    ' the message tells the user to copy it by hand.
                    XtraMessageBox.Show("Unable to copy: " & tempFullName & " to: " & sFileName & "adding IPTC. The captioned temporary file has been left for you to copy manually.")
                    Return False : End Try

                ' The sibling file is removed only after a successful copy.
                If File.Exists(tempFullName) Then File.Delete(tempFullName)

                ' Behind the license check, the new record's modification time is set from the
                ' date NudgeDate returns for the rewritten file.
                If DP.SPLicense.IsDP6(False) Then newEstruct.FileModifiedUTC = dpUtil.Files.NudgeDate(sFileName)

                Return True
            Catch ex2 As Exception
                dpError("Writing IPTC info, Captioned image is in: " & tempFullName & ". Original is: " & sFileName & ". Error is: " & ex2.ToString)
                Return False
            End Try
        Catch ex As Exception
            dpEx(ex, "General exception in IPTCWriteFile")
        Finally
            ctlEXIF.Close()
            winCode.FreeCOM(ctlEXIF)
        End Try
    End Function
    ''' <summary>
    ''' Sets IPTC tag 10 to iValue and returns the date produced by SafeSave; #12:00:00 AM# is
    ''' returned whenever the format is unsupported, the file cannot be opened, or an exception
    ''' occurs.
    ''' </summary>
    Public Function IPTCSetUrgency(ByVal sFileName As String, ByVal iValue As Int16) As Date
        Dim ctlEXIF As DPEXIFLib.DPEXIFCtrl = Nothing
        Dim bError As Boolean
        Try
            ctlEXIF = New DPEXIFLib.DPEXIFCtrlClass
            If IPTCisOkay(sFileName) Then
                ' Open returns nonzero on success, so despite its name bError is True when the
                ' file opened.
                bError = CBool(ctlEXIF.Open(sFileName))
                If Not bError Then
                    IPTCSetUrgency = #12:00:00 AM# : Exit Function
                Else

                    ' The value is written as text (3 becomes "3"), with batch mode off so the tag
                    ' is written even if one already exists.
                    IPTCModifyTag(ctlEXIF, 10, "", Format(iValue, ""), False)

                    IPTCSetUrgency = dpUtil.Files.SafeSave(ctlEXIF, sFileName) : Exit Function
                End If
            End If
            ctlEXIF.Close()
            Return #12:00:00 AM#
        Catch ex As Exception
            Return #12:00:00 AM#
        Finally
            If ctlEXIF IsNot Nothing Then
                ctlEXIF.Close()
                winCode.FreeCOM(ctlEXIF)
            End If
        End Try
    End Function
    ''' <summary>
    ''' Runs exiftool.exe from the application's startup folder on the image and returns its
    ''' standard output. "HTML" adds the -h switch; "TEXT" or any other value adds nothing. Returns
    ''' "" if the tool is missing or fails.
    ''' </summary>
    Friend Function ShowAllData(ByVal eStruct As imageDB.ImageMetaData, ByVal sOutputType As String) As String
        Const procName As String = "exifCode.showAllData"
        Dim ReturnValue As String = ""
        Dim htmlText As String = ""
        Select Case sOutputType
            Case "HTML" : htmlText = "-h "
            Case "TEXT" : htmlText = ""
        End Select

        Dim ExifProcess As System.Diagnostics.Process = Nothing
        Try
            ExifProcess = New System.Diagnostics.Process
            With ExifProcess.StartInfo
                .FileName = System.IO.Path.Combine(Application.StartupPath, "exiftool.exe")
                If Not System.IO.File.Exists(.FileName) Then
                    ' This should never happen.
                    MsgBox("Can't find EXIFtool at: " & .FileName & ". It should normally be installed by the DigitalPro installer.", MsgBoxStyle.Exclamation, "Unable to launch EXIFTool")
                    Return ""
                End If
                ' The path is wrapped in quotes so folders or names containing spaces reach the
                ' tool as one argument.
                .Arguments = htmlText & """" & eStruct.FullPath & """"
                .RedirectStandardOutput = True
                .RedirectStandardError = True
                .CreateNoWindow = True
                ' UseShellExecute must be False for the output redirection set above to take
                ' effect.
                .UseShellExecute = False
            End With
            Dim procstart As Boolean = ExifProcess.Start
            If procstart Then
                Dim ErrorString As String = ""
                Dim FileName As String = ""
                ReturnValue = ReadProcessOutput(ExifProcess, ErrorString, FileName)

            End If
            Return ReturnValue
        Catch ex As Exception
            dpEx(ex, "Failed to get all shooting data using Exiftool")
            Return ReturnValue
        Finally
            If Not ExifProcess Is Nothing Then ExifProcess.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Reads the process's whole standard output asynchronously through a delegate and polls every
    ''' 10 ms until the read completes. The read ends only when the process closes its output, so
    ''' this waits for the tool to finish.
    ''' </summary>
    Private Function ReadProcessOutput(ByVal ourProcess As Process, ByVal ErrorString As String, ByVal fName As String) As String
        Dim StandardEater As New StringDelegate(AddressOf ourProcess.StandardOutput.ReadToEnd)
        Dim ErrorEater As New StringDelegate(AddressOf ourProcess.StandardError.ReadToEnd)

        Dim asyncStateStandard As IAsyncResult = StandardEater.BeginInvoke(Nothing, Nothing)
        Try
            ' Now wait for the STDOUT to catch up
            If Not System.Threading.Thread.CurrentThread.GetApartmentState = Threading.ApartmentState.STA Then MsgBox("Wrong Threading model to launch exiftool.")
            While Not asyncStateStandard.IsCompleted
                System.Threading.Thread.Sleep(10)
            End While

            Dim sOutputMessage As String = StandardEater.EndInvoke(asyncStateStandard)
            Return sOutputMessage
        Catch ex As Exception : dpEx(ex, "Failed to launch exiftool.") : Return "" : End Try
    End Function
    ''' <summary>
    ''' Matches the signature of StreamReader.ReadToEnd so that method can be invoked
    ''' asynchronously.
    ''' </summary>
    Delegate Function StringDelegate() As String

#Region "Provider_tags"
    ''' <summary>
    ''' Walks the control's tags from IPTCFirstTag through IPTCNextTag and updates the first tag
    ''' whose code equals iTag; if none is found and the chosen text is not blank, it inserts one,
    ''' creating the IPTC segment first when the file had no tags.
    ''' </summary>
    Friend Function IPTCModifyTag(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl, ByVal iTag As Int16, ByVal oldText As String, ByVal newText As String, ByRef bBatchAdd As Boolean) As Integer

        Dim bFound As Boolean
        Dim bError As Boolean
        Dim bMoreTags As Boolean
        Dim bExist As Boolean
        Dim tmpString As String

        Try
            If oldText Is Nothing Then oldText = ""
            If newText Is Nothing Then newText = ""
            bExist = False
            ' In batch mode, a blank new text and a blank old text mean nothing is touched;
            ' outside batch mode the tag is always processed, even with blank text.
            If Trim(newText) <> "" Or Trim(oldText) <> "" Or Not bBatchAdd Then
                bMoreTags = CBool(ctlEXIF.IPTCFirstTag)
                bExist = bMoreTags
                ' Text choice: outside batch mode or with non-blank new text, the trimmed new text
                ' is used; a batch add with newText " " and oldText "Smith" writes "Smith".
                If Trim(newText) <> "" Or Not bBatchAdd Then
                    tmpString = Trim(newText)
                Else
                    tmpString = Trim(oldText)
                End If

                While bMoreTags
                    If ctlEXIF.IPTCGetTagCode = iTag Then
                        bFound = True
                        ' The literal "CLEAR" sets the existing tag to an empty string instead of
                        ' writing the word.
                        If newText = "CLEAR" Then
                            ' this is a work-around for the dpPX4.6 bug that will not add "" tags.
                            If dpIsTEST() Then
                                bError = CBool(ctlEXIF.IPTCUpdateTag(iTag, ""))
                            Else
                                bError = CBool(ctlEXIF.IPTCUpdateTag(iTag, ""))
                            End If

                        Else
                            bError = CBool(ctlEXIF.IPTCUpdateTag(iTag, tmpString))
                        End If
                        Exit While
                    End If
                    bMoreTags = CBool(ctlEXIF.IPTCNextTag)
                End While
            End If
            ' When the block above was skipped, tmpString is Nothing, which VB compares as equal
            ' to "", so no tag is inserted.
            If Not bFound And tmpString <> "" Then
                If Not bExist Then
                    bError = CBool(ctlEXIF.IPTCCreate)
                End If
                bError = CBool(ctlEXIF.IPTCInsertTag(iTag, tmpString))
                ' A failed insert is only logged; no exception is raised to the caller.
                If Not bError Then
                    If Not bError Then
                        dpLog("Couldn't create IPTC segment in file in IPTCmodifytag.")
                    Else
                        bError = CBool(ctlEXIF.IPTCInsertTag(iTag, tmpString))
                        If Not bError Then XtraMessageBox.Show("Failed to insert tag #: " & Str(iTag))
                    End If
                End If
            End If
        Catch ex As Exception : dpEx(ex, "Failed to modify tag")
        Finally
        End Try
    End Function
#End Region

#Region "EXIF_TOOLS"
    ''' <summary>
    ''' Decides from the extension whether this module may write metadata: jpg, ofl, nrw and tif are
    ''' accepted, while cr2, psd and any other extension are refused. nef is accepted only when the
    ''' camera model in its EXIF, lower-cased, is in the list below.
    ''' </summary>
    Public Function IPTCisOkay(ByRef sFileName As String) As Boolean
        Const thisProcedure As String = "exifCode.IPTCisOkay"
        Dim formatList As New Collection
        With formatList
            'These cameras write the caption even for JPG files before they open them in Windows Explorer.
            'Then XP puts that info in the property list exif data.
            .Add("nikon d100", "nikon d100")
            ' Each model is added with itself as its key, so Contains can look it up by the model
            ' string; adding the same key twice would throw.
            .Add("nikon d200", "nikon d200")
            .Add("nikon d300", "nikon d300")
            .Add("nikon d300s", "nikon d300s")

            .Add("nikon d1", "nikon d1")
            .Add("nikon d1x", "nikon d1x")
            .Add("nikon d1h", "nikon d1h")
            .Add("nikon d2h", "nikon d2h")
            .Add("nikon d2x", "nikon d2x")
            .Add("nikon d700", "nikon d700")
            .Add("nikon d3", "nikon d3")
            .Add("nikon d3s", "nikon d3s")
            .Add("nikon d7000", "nikon d7000")
            .Add("nikon d60", "nikon d60")
            .Add("nikon d40", "nikon d40")
            .Add("nikon d40x", "nikon d40x")
            .Add("nikon d3000", "nikon d3000")
            .Add("nikon d3100", "nikon d3100")
            .Add("nikon d5000", "nikon d5000")
            .Add("nikon d5100", "nikon d5100")
            .Add("nikon d5200", "nikon d5200")
            .Add("nikon d70", "nikon d70")
            .Add("nikon d70s", "nikon d70s")

        End With

        Dim sExt As String
        sExt = dpExt(sFileName)  ' VB2005 - dpExt is not necessary, just .Extension
        Select Case LCase(Trim(sExt))
            Case "jpg", "ofl" : Return True
            Case "nef"
                Dim exifResult As Integer = 0
                Dim evImage As New clImage
                evImage.Init(sFileName, , True)
                Dim tb As System.Windows.Forms.TextBox = Nothing
                Dim wInit As Boolean = False
                Dim ctlEXIF As DPEXIFLib.DPEXIFCtrl = Nothing
                ' The control argument is Nothing here and wInit is False, so this call only reads
                ' the EXIF needed for the model check.
                exifResult = exifLoad(evImage, tb, wInit, ctlEXIF)

                If exifResult = 0 Then 'The file was read.
                    ' If exifLoad returns nonzero, control leaves the Select without a Return and
                    ' the function yields False.
                    If formatList.Contains(LCase(evImage.Meta.EXIF.Model)) Then Return True
                    Return False
                End If
            Case "nrw" : Return True
            Case "cr2" : Return False
            Case "tif" : Return True
            Case "psd" : Return False
            Case Else : Return False
        End Select
    End Function
    ''' <summary>
    ''' Adds a keyword to the record through the object returned by DP.dpDB.ThreadSafe, passing the
    ''' same string as both arguments, along with the write and save flags.
    ''' </summary>
    Private Sub IPTCAddKeyword(ByRef eStruct As imageDB.ImageMetaData, ByRef tmpString As String, Optional ByVal bWrite As Boolean = True, Optional ByVal bSave As Boolean = True)
        Const thisProcedure As String = "exifCode.IPTCAddKeyword"
        With CType(DP.dpDB.ThreadSafe(eStruct), imageDB.ImageMetaData)
            .AddKeywordByName(tmpString, tmpString, bWrite, bSave)

        End With
    End Sub
#End Region


End Module
