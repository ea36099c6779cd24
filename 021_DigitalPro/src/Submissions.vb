' Builds image submissions: form options are read into a DP_Submission_Settings value, kept as INI
' ".sub" templates, and applied to each image in a set. InitSubmissionForm reloads
' SubmissionTemplateArray and fills the template, format and web gallery lists, and SetSubmission
' pushes a chosen template back into the controls. DoConversion walks the images and either
' processes each one through ProcessImage or copies the file. It can also copy the raw companion,
' link the output to its source's metadata and add it to one shared zip stream. It then passes the
' parallel output and source path arrays to GenerateWebPages when a gallery is wanted.
' GetSubmission and SaveSubmission write the same keys that InitSubmissionTemplates reads, so a
' saved template round-trips through that array.
Imports System.IO
Imports System.Text
Imports Atalasoft.Imaging.Codec
Imports Atalasoft.Imaging
Imports ICSharpCode.SharpZipLib.Zip
Imports DevExpress.XtraEditors

Partial Public Module Submissions
    ''' <summary>
    ''' Passed to SetLevel on every zip stream this module opens; SharpZipLib takes 0 (store) to 9
    ''' (smallest), so 4 is a middle setting between speed and size.
    ''' </summary>
    Const DP_ZIP_COMPRESSION_LEVEL As Integer = 4
    ''' <summary>
    ''' Filled by InitSubmissionTemplates with one entry per .sub file in sorted file-name order.
    ''' InitSubmissionForm inserts each name at its own index, so the combo positions match the
    ''' array, and SetSubmission reads back by that same index.
    ''' </summary>
    Friend SubmissionTemplateArray() As DP_Submission_Settings
    ''' <summary>
    ''' Fallback folder for getSubmissionsDir, computed from the working directory on first use and
    ''' reused for the rest of the run.
    ''' </summary>
    Private pSubmissionsDir As String
    Public Enum DP_Submission
        DP_Submission_Custom = 0
        DP_Submission_PowerPoint_1024 = 1
        DP_Submission_PowerPoint_800 = 2
        DP_Submission_Web = 3
    End Enum
    ''' <summary>
    ''' These values are list positions as well as format codes. InitFileFormatList inserts each
    ''' label at its enum value, ReadControl stores SelectedIndex as eFormat, and the FileFormat key
    ''' holds the number, so reordering the members would change what saved templates and the list
    ''' box mean.
    ''' </summary>
    Public Enum DP_Image_Format
        DP_EXIF_JPEG = 0
        DP_TIFF_RGB = 1
        DP_PSD = 2
        DP_PNG = 3
        DP_J2K = 4
        DP_TIFF_CMYK = 5
        DP_TIFF_CMYK_COMPRESSED = 6
        DP_TIFF_RGB_COMPRESSED = 7
        DP_TGA = 8
    End Enum
    ''' <summary>
    ''' One submission's options. As a Structure it is copied on assignment, so SetSubmission's copy
    ''' of an array entry can change without touching SubmissionTemplateArray; reference members
    ''' such as fontWatermark still point at the same object.
    ''' </summary>
    Public Structure DP_Submission_Settings
        Public sName As String
        Public sDescription As String
        Public bBatch As Boolean
        Friend Property lResize() As Integer
            Get
                ' An unset size (0) falls back to the larger of the two limits and caches it, e.g.
                ' MaxWidth 1024 and MaxHeight 768 give 1024; when both limits are 0 the result
                ' stays 0.
                If mvar_lResize = 0 AndAlso (Me.MaxWidth > 0 OrElse Me.MaxHeight > 0) Then
                    mvar_lResize = Math.Max(Me.MaxWidth, Me.MaxHeight)
                End If
                Return mvar_lResize
            End Get
            Set(ByVal value As Integer)
                mvar_lResize = value
            End Set
        End Property
        ''' <summary>
        ''' Zero means no explicit size, which is what lets the getter derive one.
        ''' </summary>
        Private mvar_lResize As Integer  'local copy
        Public bSetDPI As Boolean
        Public lDPI As Integer
        Public lSharpenAmount As Integer
        Public fSharpenRadius As Double
        Public lSharpenThreshhold As Integer
        Public iEXIF As Int16
        Friend Property lQuality() As Integer
            Get
                '##WARN##.  lQuality (0-100) is deprecated ('lQuality3').  Use JPEGQuality (0-12)
                If mvar_lQuality > 0 Then Return mvar_lQuality
                If mvar_JPEGQuality > 0 Then
                    ' Maps the 0-12 scale onto 0-100 by multiplying by 8 and clamping, e.g.
                    ' JPEGQuality 10 gives 80 and 13 would give 104, which is clamped to 100.
                    mvar_lQuality = Math.Max(Math.Min(mvar_JPEGQuality * 8, 100), 0)
                    Return mvar_lQuality
                End If
                ' The default is returned without being cached, so a later JPEGQuality assignment
                ' still changes this result.
                Return 80
            End Get
            Set(ByVal value As Integer)
                mvar_lQuality = value
            End Set
        End Property
        Private mvar_lQuality As Integer  'local copy
        ''' <summary>
        ''' Both quality backing fields start at 0, which each getter treats as "not set" and
        ''' answers by converting the other one.
        ''' </summary>
        Private mvar_JPEGQuality As Integer  'local copy
        Friend Property JPEGQuality() As Integer
            Get
                'The new, much improved JPEG quality setting now goes from 0-12.
                'Where 0-3 is Small, 4-7 is Medium, and 8-12 is Large
                If mvar_JPEGQuality > 0 Then Return mvar_JPEGQuality
                ' This calls the lQuality property, not its field. With neither field set,
                ' lQuality reports its default of 80, so this branch yields 80 \ 8 = 10 and caches
                ' it. From a stored lQuality of 85 it gives 10, and from 100 it gives 12.
                If lQuality > 0 Then
                    mvar_JPEGQuality = Math.Min(Math.Max(lQuality \ 8, 0), 12)
                    Return mvar_JPEGQuality
                End If
                Return 8 'Default.  Good quality.  A reasonable size for most things
            End Get
            Set(ByVal value As Integer)
                mvar_JPEGQuality = value
            End Set
        End Property
        ''' <summary>
        ''' Read from the list box's SelectedIndex, so it is only meaningful if the list was filled
        ''' by InitFileFormatList.
        ''' </summary>
        Public eFormat As DP_Image_Format
        Public bWeb As Boolean
        Public iThumbnailSize As Integer
        Public bPreview As Boolean
        Public iRows As Integer
        Public iCols As Integer
        Public sWebTemplate As String
        Public sConvertToProfile As String
        Public sWatermark As String
        Public bZipFile As Boolean
        Public bSharpenAdaptive As Boolean
        Public bInterpolateLanczos As Boolean
        Public bAutoLevel As Boolean
        Public bMagicColor As Boolean
        Public bPortraitMagic As Boolean
        ''' <summary>
        ''' Compared against "RawAlso" and "RawOnly" in DoConversion and CopyRawAsNeeded; any other
        ''' value, including Nothing, means no raw handling.
        ''' </summary>
        Public SubmitRaw As String
        Public sDestinationFolder As String
        Public bUseSampleImage As Boolean
        Public bUseFirstImage As Boolean
        Public Units As String
        Public MaxWidth As Integer
        Public MaxHeight As Integer
        Public fontWatermark As Font
        Public fontColor As Color
        Public AddDropShadow As Boolean
        Public bUsePhotoshop As Boolean
        Public bDoPhotoshopAction As Boolean
        Public PSRunActionSet As String
        Public PSRunAction As String
        ''' <summary>
        ''' An empty value leaves the zip archive without a password.
        ''' </summary>
        Public zipPassword As String
        Public zipRemoveConvertedFiles As Boolean
        Public bResize As Boolean
        Public bConvertFormat As Boolean
        ''' <summary>
        ''' Holds one of the three item texts WriteControl adds to the raw options combo.
        ''' </summary>
        Public RawOptions As String

    End Structure

    ''' <summary>
    ''' Items are inserted at the index equal to their enum value, so SelectedIndex converts
    ''' directly to DP_Image_Format. A non-Pro license gets only JPEG and TIFF at positions 0 and 1.
    ''' </summary>
    Private Sub InitFileFormatList(ByVal lFileFormats As DevExpress.XtraEditors.ListBoxControl)
        With lFileFormats
            .Items.Clear()
            .Items.Insert(DP_Image_Format.DP_EXIF_JPEG, "JPEG")
            .Items.Insert(DP_Image_Format.DP_TIFF_RGB, "TIFF")
            If SPLicense.IsPro Then
                .Items.Insert(DP_Image_Format.DP_PSD, "Photoshop")
                .Items.Insert(DP_Image_Format.DP_PNG, "PNG")
                .Items.Insert(DP_Image_Format.DP_J2K, "JPEG 2000")
                .Items.Insert(DP_Image_Format.DP_TIFF_CMYK, "TIFF-CMYK")
                .Items.Insert(DP_Image_Format.DP_TIFF_CMYK_COMPRESSED, "TIFF, CMYK Compressed")
                .Items.Insert(DP_Image_Format.DP_TIFF_RGB_COMPRESSED, "TIFF, RGB Compressed")
            End If
            ' The Targa entry appears only for one specific licensed user name on a Pro license;
            ' it sits at position 8 only because all Pro entries before it were inserted.
            If SPLicense.UserName = "Pat R. Sample" And SPLicense.IsPro Then
                .Items.Insert(DP_Image_Format.DP_TGA, "Targa TGA")
            End If
        End With
    End Sub
    ''' <summary>
    ''' Returns False, with a message, when the web template folder is missing; otherwise both form
    ''' types get the same setup. Any form that is not a frmSubmission is cast to frmConvertRaw, and
    ''' CType throws for a form of a third type.
    ''' </summary>
    Friend Function InitSubmissionForm(ByVal fSubmission As Form, ByVal tImages As dpImages) As Boolean
        Dim f As frmSubmission, fc As frmConvertRaw, fi As FileInfo, ret As Integer, dir As DirectoryInfo
        Dim tName As String, tDir As String, i As Integer
        ' The templates are reloaded on each call, but the combo is filled only while it is empty,
        ' so a form that is already filled keeps its first list.
        InitSubmissionTemplates()
        Dim sTemplateWebDir As String = Path.Combine(dpAppSettings.sWorkingDir, "templates\web")

        If Not Directory.Exists(sTemplateWebDir) Then
            XtraMessageBox.Show("Unable to find your submission template folder: " & sTemplateWebDir & ". Please copy your submission templates there.", SPLicense.AppName & " Dialog", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If
        dir = New DirectoryInfo(sTemplateWebDir)

        If TypeOf fSubmission Is frmSubmission Then
            f = CType(fSubmission, frmSubmission)
            With f
                'Setup File Formats
                If .lstFileFormats.Items.Count = 0 Then InitFileFormatList(.lstFileFormats)
                .cConvertLocations.Init(tImages)
                .chkPhotoInfo.CheckState = CheckState.Unchecked
                .lstWebTemplates.Properties.Items.Clear()
                For Each fi In dir.GetFiles
                    ' A gallery name is the file name minus its 10-character "-table.htm" suffix,
                    ' e.g. "Classic-Table.htm" gives "Classic". It is listed only when the
                    ' matching "Classic-Page.htm" also exists.
                    If InStr(1, LCase(fi.Name), "-table.htm") > 0 Then
                        tName = Left(fi.Name, Len(fi.Name) - 10)
                        If File.Exists(Path.Combine(sTemplateWebDir, tName & "-Page.htm")) Then
                            If tName IsNot Nothing Then
                                .lstWebTemplates.Properties.Items.Add(tName)
                                ret = ret + 1
                            End If
                        End If
                    End If
                Next
                ' ret counts the listed galleries, so the first one is selected only when at least
                ' one pair of files was found.
                If ret > 0 Then .lstWebTemplates.SelectedIndex = 0
                If .cmbSubmissions.Properties.Items.Count = 0 Then
                    For i = LBound(SubmissionTemplateArray) To UBound(SubmissionTemplateArray)
                        If Not SubmissionTemplateArray(i).sName Is Nothing Then
                            ' Inserting at i keeps each combo position equal to its array index,
                            ' which SetSubmission depends on.
                            .cmbSubmissions.Properties.Items.Insert(i, SubmissionTemplateArray(i).sName)
                        End If
                    Next
                    .cmbSubmissions.SelectedIndex = 0
                End If

                dpRestoreList(.cmbSubmissions, "Settings", "Sub_SavedSub")
                dpRestoreList(.lstWebTemplates, "Settings", "Sub_WebGallery")
            End With
        Else
            ' This branch repeats the frmSubmission setup on the raw-conversion form's controls
            ' with the same names.
            fc = CType(fSubmission, frmConvertRaw)
            With fc
                'Setup File Formats
                If .lstFileFormats.Items.Count = 0 Then InitFileFormatList(.lstFileFormats)
                .cConvertLocations.Init(tImages)
                .chkPhotoInfo.CheckState = CheckState.Unchecked
                .lstWebTemplates.Properties.Items.Clear()
                For Each fi In dir.GetFiles
                    If InStr(1, LCase(fi.Name), "-table.htm") > 0 Then
                        tName = Left(fi.Name, Len(fi.Name) - 10)
                        If File.Exists(Path.Combine(sTemplateWebDir, tName & "-Page.htm")) Then
                            If tName IsNot Nothing Then
                                .lstWebTemplates.Properties.Items.Add(tName)
                                ret = ret + 1
                            End If
                        End If
                    End If
                Next
                ' ret was not reset after the other branch; only one branch runs per call, so it
                ' still counts only this form's galleries.
                If ret > 0 Then .lstWebTemplates.SelectedIndex = 0
                If .cmbSubmissions.Properties.Items.Count = 0 Then
                    For i = LBound(SubmissionTemplateArray) To UBound(SubmissionTemplateArray)
                        If Not SubmissionTemplateArray(i).sName Is Nothing Then
                            .cmbSubmissions.Properties.Items.Insert(i, SubmissionTemplateArray(i).sName)
                        End If
                    Next
                    .cmbSubmissions.SelectedIndex = 0
                End If

                dpRestoreList(.cmbSubmissions, "Settings", "Sub_SavedSub")
                dpRestoreList(.lstWebTemplates, "Settings", "Sub_WebGallery")
            End With
        End If
        Return True
    End Function
    ''' <summary>
    ''' Creates the folder and a navigation item for it in the submissions group. An existing folder
    ''' returns Nothing, so no second item is made for it and the submission count is not raised.
    ''' </summary>
    Public Function AddSubmission(ByRef sDirName As String) As DevExpress.XtraNavBar.NavBarItem
        Dim ni As DevExpress.XtraNavBar.NavBarItem, tdir As DirectoryInfo = Nothing
        Dim ngProjects As DevExpress.XtraNavBar.NavBarGroup
        ngProjects = resCode.fMain.cProjects.Groups(resCode.fMain.DP_GROUP_SUBMISSIONS)
        If Not Directory.Exists(sDirName) Then
            tdir = Directory.CreateDirectory(sDirName)
        Else
            Return Nothing
        End If
        ' The new DirectoryInfo is used only here; tdir is set only when the folder was just
        ' created.
        ni = Shoots.ItemCreate(resCode.fMain.cProjects, ngProjects, tdir, resCode.fMain.dp_IMAGE_INDEX_SUBMISSIONS, True)
        gStats.AddSubmission(True)
        Return ni
    End Function
    Public Function getSubmissionsDir() As String
        Dim dirInf As DirectoryInfo
        ' A configured folder that exists wins. Otherwise the working-dir "submissions" folder is
        ' created if needed and saved back, so later calls take this first check.
        If Directory.Exists(dpAppSettings.sSubmissionDir) Then Return dpAppSettings.sSubmissionDir
        ' Computed only once per run, since the field is not cleared afterwards.
        If pSubmissionsDir = "" Then
            pSubmissionsDir = Path.Combine(dpAppSettings.sWorkingDir, "submissions")
        End If
        If Not Directory.Exists(pSubmissionsDir) Then
            ' CreateDirectory also creates any missing parent folders of the path.
            dirInf = Directory.CreateDirectory(pSubmissionsDir)
        End If
        dpAppSettings.sSubmissionDir = pSubmissionsDir
        Return pSubmissionsDir
    End Function
    ''' <summary>
    ''' Returns the number of images recorded, not the gallery result. sFiles and sInitialFiles grow
    ''' together, so index x pairs an output path with its source path, which is how
    ''' GenerateWebPages reads them. One zip stream, opened lazily by AddImageToZipFile, is shared
    ''' by all images and closed once in Finally.
    ''' </summary>
    Friend Function DoConversion(ByVal tImages As dpImages, ByVal tmpSubmission As DP_Submission_Settings, ByVal ProgCallback As frmConvertRaw.ProgressCallback, ByRef sFiles() As String, ByRef sInitialFiles() As String, ByVal pWebOptions As frmWebGallery.WebGalleryOptions, ByVal ctlWeb As AxDPWEBLib.AxDPWeb, Optional ByVal ctlImagePreview As Atalasoft.Imaging.WinControls.WorkspaceViewer = Nothing) As Int32
        Dim ret As Integer, tImage As clImage
        Dim sDir As String = "", iCount As Integer, fzip As String = "", fdir As String = "", f As String = ""
        Dim zStream As ZipOutputStream = Nothing, iDebug As Integer, bCancel As Boolean
        Try
            For Each tImage In tImages
                ' dpDoEvents gives the UI a chance to act, so a cancel set through a progress
                ' callback in the previous image's pass is seen here.
                Call gStats.ImageSubmit(True)
                dpDoEvents()
                ' A cancel returns the images done so far; the Finally block still closes the zip,
                ' but the web gallery step after the Try is skipped.
                If bCancel Then
                    XtraMessageBox.Show("Submission creation cancelled by user.", SPLicense.AppName & " Dialog", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return iCount
                End If
                ' Default output is the title in the destination folder; the batch path can
                ' replace it with the path ProcessImage reports.
                f = Path.Combine(tmpSubmission.sDestinationFolder, tImage.sTitle) 'Default
                fdir = Path.GetFileName(Path.GetDirectoryName(tImage.sFullPath))
                Dim objString As String = ""
                If tmpSubmission.bBatch = True Then
                    ' Progress before processing, e.g. 3 of 12 images done gives CInt(100 * 3 /
                    ' 12) = 25.
                    ProgCallback.Invoke(tImage.sTitle, CInt(100 * iCount / tImages.Count), bCancel, tImage.sFullPath)
                    dpLog("Before Processimage of:" & tImage.sTitle & f, "")
                    objString = tImage.ProcessImage(f, tmpSubmission, ctlImagePreview)
                    ' Only a non-empty reported path replaces f, so an empty result keeps the
                    ' default location.
                    If objString IsNot Nothing AndAlso objString <> "" Then
                        f = objString
                    End If
                ElseIf tmpSubmission.SubmitRaw <> "RawOnly" OrElse tImage.IsRaw Then
                    ProgCallback.Invoke(tImage.sTitle, 100, bCancel, tImage.sFullPath)
                    Try
                        ' Overwrite is on, so a same-named file from an earlier run is replaced; a
                        ' failed copy is logged and the loop continues.
                        File.Copy(tImage.sFullPath, f, True)
                    Catch ex As Exception
                        dpEx(ex, "Failed to copy: " & tImage.sFullPath & " to: " & f, True)
                    End Try
                    objString = f
                End If
                ' This replaces whatever was set above. The recorded path becomes f, or the raw
                ' copy's path for RawOnly, or Nothing when the raw copy fails.
                objString = CopyRawAsNeeded(tmpSubmission, tImage, f)
                Dim tImageFinal As clImage = LinkConvertedImage(tImage, objString)
                ' In Visual Basic, Nothing compares equal to "", so a failed raw copy also takes
                ' the "Unable to process" branch.
                If objString <> "" Then
                    ' Both arrays grow by one with each success, which keeps their lengths and
                    ' indexes in step.
                    ReDim Preserve sFiles(iCount)
                    ReDim Preserve sInitialFiles(iCount)
                    'This file hasn't been loaded/processed, so do it here.
                    sInitialFiles(iCount) = tImage.sFullPath
                    sFiles(iCount) = objString
                    iCount += 1
                    FixConvertedImagePriority(tImage, tImageFinal)
                Else
                    XtraMessageBox.Show("Unable to process image: " & tImage.sFullPath, SPLicense.AppName & " Dialog", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
                ' This passes f, not objString, so with RawOnly the zip gets the file at f, if one
                ' exists, rather than the raw copy. It runs even after the "Unable to process"
                ' message.
                Call AddImageToZipFile(tmpSubmission, f, zStream)
                ' Progress after the image, as a Double, e.g. 4 of 12 gives about 33.3.
                ProgCallback.Invoke(tImage.sFullPath, iCount / tImages.Count * 100, bCancel, tImage.sFullPath)
            Next
        Catch ex As Exception
            dpEx(ex, "Failed to convert images", False)
        Finally
            ' Closing the SharpZipLib stream finishes the archive and also closes the underlying
            ' file, including on an early return or an exception.
            If Not zStream Is Nothing Then zStream.Close()
        End Try
        ret = 0
        ' The gallery runs even if the loop ended in an exception, using whatever paths were
        ' recorded up to that point.
        If tmpSubmission.bWeb Then
            ret = GenerateWebPages(tmpSubmission, sFiles, sInitialFiles, pWebOptions, ctlWeb)

        End If
        Return iCount
    End Function
    ''' <summary>
    ''' Copies tag 1 from the source to the converted image when its numeric value is above 0, then
    ''' saves the converted image's metadata. If ReadTag leaves the builder as Nothing, ToString
    ''' throws, the Catch logs it and MetaSave is skipped.
    ''' </summary>
    Friend Sub FixConvertedImagePriority(ByVal tmpImage As clImage, ByVal finalImage As clImage)
        Dim ret As Integer, sPriority As StringBuilder
        Try
            sPriority = Nothing
            ret = tmpImage.ReadTag(1, sPriority, "")
            If Val(sPriority.ToString) > 0 Then
                ret = finalImage.WriteTag(1, Val(sPriority.ToString), "")
            End If
            finalImage.MetaSave(True)
        Catch ex As Exception
            dpEx(ex, "Setting Priority tag for destination image", False)
        End Try
    End Sub
    ''' <summary>
    ''' When zipping is off or the file is missing, the function ends without a Return and so yields
    ''' False. The first call with zStream Nothing creates the archive, named after the license user
    ''' in the destination folder. FileMode.Create overwrites an archive left from an earlier run.
    ''' </summary>
    Friend Function AddImageToZipFile(ByVal tmpSubmission As DP_Submission_Settings, ByVal sFinalLocation As String, ByRef zStream As ZipOutputStream) As Boolean
        If tmpSubmission.bZipFile AndAlso File.Exists(sFinalLocation) Then
            Dim sFileZip As String, stmZipFile As FileStream, stmZipOutputStream As ZipOutputStream = Nothing
            If zStream Is Nothing Then
                sFileZip = SPLicense.UserName
                sFileZip = Path.Combine(tmpSubmission.sDestinationFolder, sFileZip & ".zip")
                Try
                    stmZipFile = New FileStream(sFileZip, FileMode.Create)
                    zStream = New ZipOutputStream(stmZipFile)
                    zStream.SetComment("Image Submission for: " & SPLicense.UserName)
                    zStream.SetLevel(DP_ZIP_COMPRESSION_LEVEL)
                    ' The password is set before any entry is added, so it applies to every entry
                    ' written after it.
                    If tmpSubmission.zipPassword <> "" Then zStream.Password = tmpSubmission.zipPassword
                Catch ex As Exception
                    ' After a failure here zStream stays Nothing, so PutNextEntry below throws and
                    ' the call returns False for this image.
                    dpEx(ex, "Failed to create Zip file: " & sFileZip)
                End Try

            End If
            Try
                If File.Exists(sFinalLocation) Then
                    Dim tFileZip As FileInfo = New FileInfo(sFinalLocation)
                    Dim aFile As FileStream, aData() As Byte
                    aFile = File.OpenRead(sFinalLocation)
                    ' ReDim to Length - 1 gives an array of exactly Length bytes; a zero-length
                    ' file gives an empty array and an empty entry.
                    ReDim aData(tFileZip.Length - 1)
                    aFile.Read(aData, 0, tFileZip.Length)
                    aFile.Close()
                    ' The entry holds only the file name, with no folder, and is stamped with the
                    ' current time rather than the file's own time.
                    Dim ent As ZipEntry = New ZipEntry(Path.GetFileName(sFinalLocation))
                    ent.DateTime = Now
                    zStream.PutNextEntry(ent)
                    zStream.Write(aData, 0, tFileZip.Length)
                    ' The file can be deleted because its bytes are already in memory and written
                    ' to the stream.
                    If tmpSubmission.zipRemoveConvertedFiles Then
                        File.Delete(sFinalLocation)
                    End If
                End If
                Return True
            Catch ex As Exception
                dpEx(ex, "Failed to add ZIP file image: " & sFinalLocation, True)
                Return False
            End Try
        End If
    End Function
    ''' <summary>
    ''' Loads the source's metadata, opens the output path as a new image with its own metadata, and
    ''' points the output's OriginalImage at the source. It also logs a "Submission" event on the
    ''' source named after the output's folder, e.g. "...\ClientA\img.jpg" gives "ClientA".
    ''' </summary>
    Friend Function LinkConvertedImage(ByVal tmpImage As clImage, ByVal FinalLocation As String) As clImage
        tmpImage.MetaLoad(DPDB.dbSession)
        Dim outImage As New clImage
        outImage.Init(FinalLocation, Nothing)
        outImage.MetaLoad(DPDB.dbSession, 1)
        outImage.Meta.OriginalImage = tmpImage.Meta
        tmpImage.AddEvent(Path.GetFileName(Path.GetDirectoryName(FinalLocation)), "Submission", Now)

        Return outImage
    End Function
    ''' <summary>
    ''' Returns FinalLocation when no raw copy is needed. It returns the copied raw path for RawOnly
    ''' and Nothing when the copy throws. File.Copy is called without overwrite, so a raw file of
    ''' the same name already in the target folder makes it throw.
    ''' </summary>
    Friend Function CopyRawAsNeeded(ByVal tmpSubmission As DP_Submission_Settings, ByVal tmpimage As clImage, ByVal FinalLocation As String) As String
        Dim f2 As String
        Try
            If (tmpSubmission.SubmitRaw = "RawAlso" OrElse tmpSubmission.SubmitRaw = "RawOnly") AndAlso (tmpimage.HasRaw Is Nothing OrElse tmpimage.HasRaw = "") = False Then
                'Copy the raw file from the original folder to the new folder
                f2 = Path.Combine(Path.GetDirectoryName(FinalLocation), Path.GetFileName(tmpimage.HasRaw))
                File.Copy(tmpimage.HasRaw, f2)
                If tmpSubmission.SubmitRaw = "RawOnly" Then
                    Return f2
                Else
                    Return FinalLocation
                End If
            Else
                Return FinalLocation
            End If
        Catch ex As Exception
            dpEx(ex, "Error copying Raw file for image: " & FinalLocation, True)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Returns -999 when a template file is missing. Otherwise it returns 0 once Generate has run,
    ''' whether it succeeded or not. After a caught exception the function ends without a Return,
    ''' which also yields 0. Items are added to the control one per recorded file before the
    ''' templates are checked.
    ''' </summary>
    Friend Function GenerateWebPages(ByVal pSubmission As Submissions.DP_Submission_Settings, ByRef sFiles() As String, ByRef sInitialFiles() As String, ByVal pWebOptions As frmWebGallery.WebGalleryOptions, ByVal ctlWeb As AxDPWEBLib.AxDPWeb) As Integer
        Dim iTemp As Integer, errs As Integer, fitem As String = "", ftitle As String = "", DPWeb As AxDPWEBLib.AxDPWeb
        Dim Cols As Int16 = 4S, Rows As Int16 = 4S, iT1 As Integer = 200, iT2 As Integer = 200
        Dim dpCaption As String = "", cThumb As String = "", caption As String = ""
        Dim x As Integer, rImage As clImage, ret As Integer, tPath As String, oWSpace As dpWorkspace
        Dim bReturn As Boolean, di As DisplayInfo, sCopy As String = "", sTemplateFile As String
        Dim sTemplateWebDir As String, sPageTemplate As String, sTableTemplate As String, sToday As String

        Try
            Try
                Cols = 4
                Rows = 4
                iT1 = 200
                iT2 = 200
                sCopy = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Options", "copyright", "")
                DPWeb = ctlWeb
                DPWeb.Reset()
                ' Accepted rows run from 1 to 999 and columns from 1 to 19; anything else falls
                ' back to 4 rows or 2 columns, e.g. iCols 25 gives 2.
                If pSubmission.iRows > 0 And pSubmission.iRows < 1000 Then Rows = pSubmission.iRows Else Rows = 4
                If pSubmission.iCols > 0 And pSubmission.iCols < 20 Then Cols = pSubmission.iCols Else Cols = 2
                DPWeb.SetDimensions(Cols, Rows)
                ' The 200 by 200 default is only the starting setting; each item then reports its
                ' own thumbnail size.
                DPWeb.SetImageDimensions(iT1, iT2)
                DPWeb.SetString(0S, pWebOptions.sLTName) 'Lightable Name
                DPWeb.SetString(1S, pWebOptions.sTableNext) 'Table NEXT
                DPWeb.SetString(2S, pWebOptions.sTablePrev) 'Table PREV
                DPWeb.SetString(3S, pWebOptions.sImageNext) 'Next Image 
                DPWeb.SetString(4S, pWebOptions.sImagePrev) 'Previous Image
                ' Slot 5 has its own handler, so a control that rejects it logs the error and the
                ' gallery still builds.
                Try
                    DPWeb.SetString(5S, pWebOptions.sStartPage)
                Catch ex As Exception
                    dpEx(ex, "Your DPWEB control is probably out of date, as it does not support this call.", True)
                End Try

                di = New DisplayInfo()
                ' Relies on DoConversion's paired arrays: index x of sFiles is the output and the
                ' same index of sInitialFiles is its source.
                For x = LBound(sFiles) To UBound(sFiles)
                    'Make sure to only do the thumb / web image once per image creation...
                    rImage = New clImage
                    ' Shooting data is loaded from the source path, because the converted file was
                    ' opened as a new image with no record of its own.
                    rImage.Init(sInitialFiles(x), Nothing)
                    errs = rImage.MetaLoad(DPDB.dbSession, False)
                    If errs <> 0 Then dpLog("Unable to load shooting data during web page generation for: ", rImage.sFullPath)
                    ' Without a record the item is listed with blank shooting data.
                    If rImage.Meta Is Nothing Then rImage.Meta = New imageDB.ImageMetaData(DPDB.dbSession)
                    Dim f0 As String, f1 As String
                    f0 = System.IO.Path.GetFileName(sFiles(x))
                    ' Thumbnail name is the output's base name plus "-thumb.jpg", e.g.
                    ' "IMG_01.tif" gives "IMG_01-thumb.jpg".
                    f1 = System.IO.Path.GetFileNameWithoutExtension(sFiles(x)) & "-thumb.jpg"
                    di.outputType = "Web"
                    oWSpace = New dpWorkspace
                    Dim fs = New clImage

                    ' Loads from the destination folder plus the file name, not from the full
                    ' sFiles path, so outputs are expected to sit directly in that folder.
                    fs.Init(System.IO.Path.Combine(pSubmission.sDestinationFolder, f0), Nothing)
                    ret = fs.LoadFile(oWSpace, 0S, 2, di, True, False)
                    If ret = 0 Then
                        ' The thumbnail is sized from iThumbnailSize for both width and height,
                        ' and the later item size keys come from this result.
                        BitmapSizeToFit(oWSpace, pSubmission.iThumbnailSize, pSubmission.iThumbnailSize, True, True, imageType.dp_image_half, "")
                        If Directory.Exists(pSubmission.sDestinationFolder) Then
                            Try
                                ' A Static local is created once, on first use, and then reused,
                                ' so a later change to the web JPEG quality setting has no effect
                                ' on it for the rest of the run.
                                Static objJpg As New JpegEncoder(dpAppSettings.JPEGQualityWeb)
                                ' The pixels are converted to sRGB and the profile is then
                                ' removed, so the thumbnail is written without an embedded color
                                ' profile.
                                oWSpace.ConvertToSRGB()
                                oWSpace.Image.ColorProfile = Nothing
                                Call oWSpace.Save(Path.Combine(pSubmission.sDestinationFolder, f1), objJpg)
                            Catch ex As Exception

                            End Try
                        Else
                            ' -10 marks a missing destination folder and leads to the "Error
                            ' saving image" message for this file.
                            ret = -10
                        End If
                        If ret = 0 Then
                            'save to target folder
                            dpCaption = System.IO.Path.GetFileNameWithoutExtension(sFiles(x))
                            cThumb = System.IO.Path.GetFileNameWithoutExtension(sFiles(x))


                            If ret = 0 Then
                                ' The item's width and height are those of the resized thumbnail,
                                ' not of the full image.
                                iT1 = oWSpace.Image.Width
                                iT2 = oWSpace.Image.Height
                                Dim sCap As String
                                If rImage.Meta IsNot Nothing AndAlso rImage.Meta.IPTC.Caption <> "" Then
                                    ' "||" separates the fields of the item string, so a caption
                                    ' containing it is reduced to "|" to keep it from splitting
                                    ' into a new field.
                                    sCap = Replace(rImage.Meta.IPTC.Caption, "||", "|")
                                Else
                                    sCap = ""
                                End If
                                ' These reads rely on Meta having been filled in above, so an
                                ' image without a record still gets its keys with blank values.
                                Dim eHue = rImage.Meta.EXIF.Hue
                                Dim eWBAdj = rImage.Meta.EXIF.WBAdj
                                ' Each item is one string of "KEY:value" pairs joined by "||",
                                ' e.g. "CAPTION:IMG_01||TFILENAME:IMG_01-thumb.jpg||...". Format
                                ' with an empty style gives the plain number text.
                                DPWeb.AddItemKeys("CAPTION:" & cThumb & "||TFILENAME:" & f1 & "||TCAPTION:" & dpCaption & "||FILENAME:" & f0 & "||IMAGEWIDTH:" & Format(iT1, "") & "||IMAGEHEIGHT:" & Format(iT2, "") & "||COPYRIGHT:" & sCopy & "||ISO:" & Format(rImage.Meta.EXIF.NikonISO, "") & "||DATE:" & rImage.Meta.EXIF.DateTime & "||IPTC_CAPTION:" & sCap & "||SPEED:" & displayNormalRational(rImage.Meta.EXIF.ShutterSpeed) & "||APERTURE:" & displayNormalRational(rImage.Meta.EXIF.FStop) & "||EXPOSURECOMP:" & displayRational(rImage.Meta.EXIF.EComp) & "||WHITEBALANCE:" & rImage.Meta.EXIF.WB & "||CAMERAMODEL:" & rImage.Meta.EXIF.Model & "||REFERENCE:" & rImage.Meta.IPTC.Transref & "||FOCALLENGTH:" & displayNormalRational(rImage.Meta.EXIF.FocalLength) & "||COLORSPACE:" & rImage.Meta.EXIF.ColorSpace & "||FOCUSMODE:" & rImage.Meta.EXIF.FocusMode & "||HUE:" & eHue.ToString & "||METERINGMODE:" & rImage.Meta.EXIF.MeteringMode & "||TONE:" & rImage.Meta.EXIF.Tone & "||WBADJ:" & eWBAdj.ToString)
                            End If
                        Else
                            XtraMessageBox.Show("Error saving image: " & sFiles(x) & " to generate Web Gallery.", SPLicense.AppName & " Dialog", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If
                    Else
                        XtraMessageBox.Show("Error loading image: " & sFiles(x) & " to generate Web Gallery.", SPLicense.AppName & " Dialog", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                Next x
                Dim tplSubmit As String = pSubmission.sWebTemplate
                sTemplateWebDir = Path.Combine(dpAppSettings.sWorkingDir, "templates\web")
                sPageTemplate = Path.Combine(sTemplateWebDir, tplSubmit & "-Page.htm")
                sTableTemplate = Path.Combine(sTemplateWebDir, tplSubmit & "-Table.htm")
                ' This check runs after all items were added, so on -999 the control keeps those
                ' items until its next Reset.
                If Not (File.Exists(sPageTemplate) AndAlso File.Exists(sTableTemplate)) Then
                    MsgBox("Either your Page or Table template does not exist. " & sPageTemplate & " or " & sTableTemplate, MsgBoxStyle.Exclamation, "Missing Web Template")
                    Return -999
                End If

                ctlWeb.AddKey("LIGHTTABLEATTR", pWebOptions.sTableOptions)
                ctlWeb.AddKey("PAGETABLEATTR", pWebOptions.sImageOptions)
                ctlWeb.AddKey("COPYRIGHT", sCopy)
                ctlWeb.AddKey("USER", SPLicense.UserName)
                ' Assigning Today to a String uses the current culture's short date form, which is
                ' what the CREATEDATE key receives.
                sToday = Today
                ctlWeb.AddKey("CREATEDATE", sToday)
                ctlWeb.AddKey("PHOTOGRAPHER", SPLicense.UserName)
                ' Writes the gallery into the destination folder from the table and page templates
                ' and all keys and items added above.
                bReturn = ctlWeb.Generate(pSubmission.sDestinationFolder, sTableTemplate, sPageTemplate)
                If bReturn = True Then
                    If pSubmission.bPreview Then
                        ' The start page is opened from the destination folder only when preview
                        ' was requested and generation succeeded.
                        Dim sLaunch As String = Path.Combine(pSubmission.sDestinationFolder, pWebOptions.sStartPage)
                        webBrowseURL(sLaunch)
                    End If
                Else
                    XtraMessageBox.Show("Error generating Web Gallery in: " & pSubmission.sDestinationFolder, SPLicense.AppName & " Dialog", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
                Return 0
            Catch ex As Exception
                dpEx(ex, "Generating web pages")
            End Try
        Catch ex As Exception
            dpEx(ex, "Unable to create web control", False)
        Finally
            If Not ctlWeb Is Nothing Then
                Try
                    'Do nothing for now
                Catch ex As Exception
                    dpEx(ex, "Error in finalizing web ctl in submissions", False)
                End Try
            End If
        End Try
    End Function
    ''' <summary>
    ''' Starts from default values and reads every named control, including nested ones, into the
    ''' structure. If lResize is set and either limit is below it, both limits are raised to it. For
    ''' example, txtMaxSize 1200 with width 800 sets both limits to 1200.
    ''' </summary>
    Friend Function GetSubmission(ByVal parentForm As Form) As DP_Submission_Settings
        ' Assigning Nothing to a Structure gives all fields their default values: 0, False and
        ' Nothing.
        Dim tmpSubmission As DP_Submission_Settings = Nothing

        For Each ctlX As Control In parentForm.Controls
            ReadControl(ctlX, tmpSubmission)
        Next

        If TypeOf parentForm Is frmConvertRaw Then
            ' The raw conversion form always processes images, whatever its chkConvert box says.
            tmpSubmission.bBatch = True
        End If
        ' If no size was entered, the getter derives one from the limits, e.g. width 1024 and
        ' height 768 give 1024. Both limits are then set to 1024.
        If tmpSubmission.lResize > 0 Then
            If tmpSubmission.MaxHeight < tmpSubmission.lResize OrElse tmpSubmission.MaxWidth < tmpSubmission.lResize Then
                tmpSubmission.MaxHeight = tmpSubmission.lResize
                tmpSubmission.MaxWidth = tmpSubmission.lResize
            End If
        End If
        Return tmpSubmission
    End Function
    ''' <summary>
    ''' ByRef lets each Case in ReadControl write straight into a field of the caller's structure.
    ''' </summary>
    Private Sub ReadCheckEdit(ByVal pCheck As Control, ByRef SetMe As Boolean)
        With CType(pCheck, DevExpress.XtraEditors.CheckEdit)
            If .Checked Then SetMe = True Else SetMe = False
        End With
    End Sub
    Private Sub WriteCheckEdit(ByVal pCheck As Control, ByVal SetMe As Boolean)
        With CType(pCheck, DevExpress.XtraEditors.CheckEdit)
            If SetMe Then .Checked = True Else .Checked = False
        End With
    End Sub
    ''' <summary>
    ''' Children are read first, depth-first, so options inside panels or tabs are found. Matching
    ''' is by control Name, so a renamed control drops its option without any error. Each Case casts
    ''' to a fixed editor type and does not catch errors, so a control of another type throws out of
    ''' GetSubmission.
    ''' </summary>
    Private Sub ReadControl(ByVal ourControl As Control, ByRef tmpSubmission As DP_Submission_Settings)
        Dim i As Integer, iTemp As Integer, ic As Control, cbCheck As DevExpress.XtraEditors.ComboBoxEdit
        If ourControl.Controls IsNot Nothing AndAlso ourControl.Controls.Count > 0 Then
            For Each ic In ourControl.Controls
                ReadControl(ic, tmpSubmission)
            Next
        End If

        Select Case ourControl.Name
            Case "chkUsePhotoshop"
                Call ReadCheckEdit(ourControl, tmpSubmission.bUsePhotoshop)
            Case "chkRunPhotoshopAction"
                Call ReadCheckEdit(ourControl, tmpSubmission.bDoPhotoshopAction)
            Case "chkAutoLevel"
                Call ReadCheckEdit(ourControl, tmpSubmission.bAutoLevel)
            Case "chkMagicColor"
                Call ReadCheckEdit(ourControl, tmpSubmission.bMagicColor)
            Case "chkPortraitMagic"
                Call ReadCheckEdit(ourControl, tmpSubmission.bPortraitMagic)
            Case "chkFirstImage"
                Call ReadCheckEdit(ourControl, tmpSubmission.bUseFirstImage)
            Case "chkSampleImage"
                Call ReadCheckEdit(ourControl, tmpSubmission.bUseSampleImage)
            Case "chkResize"
                Call ReadCheckEdit(ourControl, tmpSubmission.bResize)
            Case "chkDPI"
                Call ReadCheckEdit(ourControl, tmpSubmission.bSetDPI)
            Case "chkConvert"
                Call ReadCheckEdit(ourControl, tmpSubmission.bBatch)
            Case "chkDropShadow"
                Call ReadCheckEdit(ourControl, tmpSubmission.AddDropShadow)
            Case "txtWatermark"
                tmpSubmission.sWatermark = CType(ourControl, DevExpress.XtraEditors.TextEdit).Text
            Case "chkConvertsRGB"
                With CType(ourControl, DevExpress.XtraEditors.CheckEdit)
                    If .Checked Then tmpSubmission.sConvertToProfile = "sRGB" Else tmpSubmission.sConvertToProfile = ""
                End With
            Case "chkWebPages"
                Call ReadCheckEdit(ourControl, tmpSubmission.bWeb)
            Case "chkZIPFile"
                Call ReadCheckEdit(ourControl, tmpSubmission.bZipFile)
            Case "chkRemoveWhenZipped"
                Call ReadCheckEdit(ourControl, tmpSubmission.zipRemoveConvertedFiles)
            Case "txtSharpenAmount"
                ' Val reads the leading number and gives 0 for text such as "abc"; the Double is
                ' rounded when stored, so "3.5" becomes 4.
                tmpSubmission.lSharpenAmount = Val(CType(ourControl, DevExpress.XtraEditors.TextEdit).Text)
            Case "txtSharpenRadius"
                tmpSubmission.fSharpenRadius = Val(CType(ourControl, DevExpress.XtraEditors.TextEdit).Text)
            Case "txtSharpenThreshhold"
                tmpSubmission.lSharpenThreshhold = Val(CType(ourControl, DevExpress.XtraEditors.TextEdit).Text)
            Case "chkPhotoInfo"
                If CType(ourControl, DevExpress.XtraEditors.CheckEdit).Checked Then
                    tmpSubmission.iEXIF = 1
                Else
                    tmpSubmission.iEXIF = 0
                End If
            Case "txtPassword"
                tmpSubmission.zipPassword = CType(ourControl, DevExpress.XtraEditors.TextEdit).Text
            ' Both "txtThumnailSize" and "txtThumbnailSize" are read; only the second clamps its
            ' value, and whichever control is visited last sets the field.
            Case "txtThumnailSize"
                tmpSubmission.iThumbnailSize = Val(CType(ourControl, DevExpress.XtraEditors.TextEdit).Text)
            Case "txtRows"
                tmpSubmission.iRows = Val(CType(ourControl, DevExpress.XtraEditors.TextEdit).Text)
            Case "txtColumns"
                tmpSubmission.iCols = Val(CType(ourControl, DevExpress.XtraEditors.TextEdit).Text)
            Case "chkPreview"
                Call ReadCheckEdit(ourControl, tmpSubmission.bPreview)
            Case "chkSharpenAdaptive"
                Call ReadCheckEdit(ourControl, tmpSubmission.bSharpenAdaptive)
            Case "chkInterpolateLanczos"
                Call ReadCheckEdit(ourControl, tmpSubmission.bInterpolateLanczos)
            Case "txtHeight"
                tmpSubmission.MaxHeight = Val(CType(ourControl, DevExpress.XtraEditors.TextEdit).Text)
            Case "txtWidth"
                tmpSubmission.MaxWidth = Val(CType(ourControl, DevExpress.XtraEditors.TextEdit).Text)
            Case "txtMaxSize"
                ' An empty box stores 0, which lets the lResize getter fall back to the width and
                ' height limits.
                tmpSubmission.lResize = Val(CType(ourControl, DevExpress.XtraEditors.TextEdit).Text)
            Case "txtDPI"
                If CType(ourControl, DevExpress.XtraEditors.TextEdit).Text <> "" Then
                    ' Non-empty text is converted implicitly to Integer, which throws for
                    ' non-numeric text; an empty box gives 300.
                    tmpSubmission.lDPI = CType(ourControl, DevExpress.XtraEditors.TextEdit).Text
                Else
                    tmpSubmission.lDPI = 300
                End If
            Case "chkConvertFormat"
                Call ReadCheckEdit(ourControl, tmpSubmission.bConvertFormat)
            Case "lstFileFormats"
                ' SelectedIndex is the enum value because of the insert order in
                ' InitFileFormatList; with no selection it is -1.
                tmpSubmission.eFormat = CType(ourControl, DevExpress.XtraEditors.ListBoxControl).SelectedIndex
            Case "lstWebTemplates"
                If CType(ourControl, DevExpress.XtraEditors.ComboBoxEdit).SelectedItem IsNot Nothing Then tmpSubmission.sWebTemplate = CType(ourControl, DevExpress.XtraEditors.ComboBoxEdit).SelectedItem.ToString Else tmpSubmission.sWebTemplate = ""
            Case "txtThumbnailSize"
                iTemp = Val(CType(ourControl, DevExpress.XtraEditors.TextEdit).Text)
                ' Sizes outside 0 to 2000 become 200, e.g. 2500 gives 200 and 150 is kept.
                If iTemp < 0 OrElse iTemp > 2000 Then
                    tmpSubmission.iThumbnailSize = 200
                Else
                    tmpSubmission.iThumbnailSize = iTemp
                End If
            Case "txtJPEGQuality"
                iTemp = Val(CType(ourControl, DevExpress.XtraEditors.TextEdit).Text)
                ' Only 3 to 11 are kept; 0, 1, 2 and 12 or more all become 10.
                If iTemp > 2 AndAlso iTemp < 12 Then
                    tmpSubmission.JPEGQuality = iTemp
                Else
                    tmpSubmission.JPEGQuality = 10
                End If
            Case "cmbRawOptions"
                With CType(ourControl, DevExpress.XtraEditors.ComboBoxEdit)
                    ' Stores the selected item's text, which is one of the three strings
                    ' WriteControl adds.
                    tmpSubmission.RawOptions = .SelectedItem.ToString
                End With
        End Select
    End Sub

    ''' <summary>
    ''' An index outside the array is logged and returns the default structure without touching the
    ''' controls. The value returned is the template as stored. WriteControl works on its own ByVal
    ''' copy, so changes it makes for display do not appear here.
    ''' </summary>
    Friend Function SetSubmission(ByVal parentForm As Form, ByVal Index As Integer) As DP_Submission_Settings
        Dim tmpSubmission As DP_Submission_Settings = Nothing, tmpControl As Control

        Try
            If Index >= SubmissionTemplateArray.Length OrElse Index < 0 Then
                dpLog("Unable to set Submission to Index: " & Index.ToString)
                Return tmpSubmission
            End If

            tmpSubmission = SubmissionTemplateArray(Index)

            For Each tmpControl In parentForm.Controls
                WriteControl(tmpControl, tmpSubmission)
            Next

            Return tmpSubmission
        Catch ex As Exception
            dpEx(ex, "Failed to set submission", False)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Each recursive call has its own Try, so a control that throws stops only its own remaining
    ''' work and its siblings are still written.
    ''' </summary>
    Private Sub WriteControl(ByVal ourControl As Control, ByVal tmpSubmission As DP_Submission_Settings)
        Dim ic As Control
        Try
            If ourControl.Controls IsNot Nothing AndAlso ourControl.Controls.Count > 0 Then
                For Each ic In ourControl.Controls
                    WriteControl(ic, tmpSubmission)
                Next
            End If

            Select Case ourControl.Name
                Case "chkUsePhotoshop"
                    Call WriteCheckEdit(ourControl, tmpSubmission.bUsePhotoshop)
                Case "chkRunPhotoshopAction"
                    Call WriteCheckEdit(ourControl, tmpSubmission.bDoPhotoshopAction)
                Case "chkAutoLevel"
                    Call WriteCheckEdit(ourControl, tmpSubmission.bAutoLevel)
                Case "chkMagicColor"
                    Call WriteCheckEdit(ourControl, tmpSubmission.bMagicColor)
                Case "chkPortraitMagic"
                    Call WriteCheckEdit(ourControl, tmpSubmission.bPortraitMagic)
                Case "chkFirstImage"
                    Call WriteCheckEdit(ourControl, tmpSubmission.bUseFirstImage)
                Case "chkSampleImage"
                    Call WriteCheckEdit(ourControl, tmpSubmission.bUseSampleImage)
                Case "chkResize"
                    ' A template with a size but the flag off still shows the box checked; the
                    ' change stays on this ByVal copy.
                    If tmpSubmission.bResize = False AndAlso tmpSubmission.lResize > 0 Then tmpSubmission.bResize = True
                    Call WriteCheckEdit(ourControl, tmpSubmission.bResize)
                Case "chkDPI"
                    ' The DPI box is checked the same way whenever a DPI is stored.
                    If tmpSubmission.bSetDPI = False AndAlso tmpSubmission.lDPI > 0 Then tmpSubmission.bSetDPI = True
                    Call WriteCheckEdit(ourControl, tmpSubmission.bSetDPI)
                Case "chkConvert"
                    Call WriteCheckEdit(ourControl, tmpSubmission.bBatch)
                Case "chkDropShadow"
                    Call WriteCheckEdit(ourControl, tmpSubmission.AddDropShadow)
                Case "txtWatermark"
                    CType(ourControl, DevExpress.XtraEditors.TextEdit).Text = tmpSubmission.sWatermark
                Case "chkConvertsRGB"
                    With CType(ourControl, DevExpress.XtraEditors.CheckEdit)
                        If tmpSubmission.sConvertToProfile = "sRGB" Then .Checked = True Else .Checked = False
                    End With
                Case "chkWebPages"
                    Call WriteCheckEdit(ourControl, tmpSubmission.bWeb)
                Case "chkZIPFile"
                    Call WriteCheckEdit(ourControl, tmpSubmission.bZipFile)
                Case "chkRemoveWhenZipped"
                    Call WriteCheckEdit(ourControl, tmpSubmission.zipRemoveConvertedFiles)
                Case "txtSharpenAmount"
                    CType(ourControl, DevExpress.XtraEditors.TextEdit).Text = tmpSubmission.lSharpenAmount.ToString
                Case "txtSharpenRadius"
                    CType(ourControl, DevExpress.XtraEditors.TextEdit).Text = tmpSubmission.fSharpenRadius.ToString
                Case "txtSharpenThreshhold"
                    CType(ourControl, DevExpress.XtraEditors.TextEdit).Text = tmpSubmission.lSharpenThreshhold.ToString
                Case "chkPhotoInfo"
                    If tmpSubmission.iEXIF = 1 Then
                        CType(ourControl, DevExpress.XtraEditors.CheckEdit).Checked = True
                    Else
                        CType(ourControl, DevExpress.XtraEditors.CheckEdit).Checked = False
                    End If
                Case "txtPassword"
                    CType(ourControl, DevExpress.XtraEditors.TextEdit).Text = tmpSubmission.zipPassword
                Case "txtThumnailSize"
                    CType(ourControl, DevExpress.XtraEditors.TextEdit).Text = tmpSubmission.iThumbnailSize.ToString
                Case "txtRows"
                    CType(ourControl, DevExpress.XtraEditors.TextEdit).Text = tmpSubmission.iRows.ToString
                Case "txtColumns"
                    CType(ourControl, DevExpress.XtraEditors.TextEdit).Text = tmpSubmission.iCols.ToString
                Case "chkPreview"
                    Call WriteCheckEdit(ourControl, tmpSubmission.bPreview)
                Case "chkSharpenAdaptive"
                    Call WriteCheckEdit(ourControl, tmpSubmission.bSharpenAdaptive)
                Case "chkInterpolateLanczos"
                    Call WriteCheckEdit(ourControl, tmpSubmission.bInterpolateLanczos)
                Case "txtHeight"
                    CType(ourControl, DevExpress.XtraEditors.TextEdit).Text = tmpSubmission.MaxHeight.ToString
                Case "txtWidth"
                    CType(ourControl, DevExpress.XtraEditors.TextEdit).Text = tmpSubmission.MaxWidth.ToString
                Case "txtMaxSize"
                    ' The lResize getter may supply the larger of MaxWidth and MaxHeight when no
                    ' size was stored.
                    CType(ourControl, DevExpress.XtraEditors.TextEdit).Text = CStr(tmpSubmission.lResize)
                Case "txtDPI"
                    ' 0 is shown as 300, which is also what ReadControl stores for an empty box.
                    If tmpSubmission.lDPI <> 0 Then
                        CType(ourControl, DevExpress.XtraEditors.TextEdit).Text = tmpSubmission.lDPI.ToString
                    Else
                        CType(ourControl, DevExpress.XtraEditors.TextEdit).Text = "300"
                    End If
                Case "chkConvertFormat"
                    Call WriteCheckEdit(ourControl, tmpSubmission.bConvertFormat)
                Case "lstFileFormats"
                    CType(ourControl, DevExpress.XtraEditors.ListBoxControl).SelectedIndex = tmpSubmission.eFormat
                Case "lstWebTemplates"
                    CType(ourControl, DevExpress.XtraEditors.ComboBoxEdit).SelectedItem = tmpSubmission.sWebTemplate
                Case "txtThumbnailSize"
                    CType(ourControl, DevExpress.XtraEditors.TextEdit).Text = tmpSubmission.iThumbnailSize.ToString
                Case "cmbRawOptions"
                    With CType(ourControl, DevExpress.XtraEditors.ComboBoxEdit)
                        ' The list is rebuilt on each write. Index 0 is the default, so an unknown
                        ' or empty RawOptions value shows "Use Default".
                        .Properties.Items.Clear()
                        .Properties.Items.Add("Use Default")
                        .SelectedIndex = 0
                        If tmpSubmission.RawOptions = "Use Default" Then .SelectedIndex = 0
                        .Properties.Items.Add("Use First Image")
                        If tmpSubmission.RawOptions = "Use First Image" Then .SelectedIndex = 1
                        .Properties.Items.Add("Use Sample Image")
                        If tmpSubmission.RawOptions = "Use Sample Image" Then .SelectedIndex = 2
                    End With
            End Select
        Catch ex As Exception
            dpEx(ex, "Failed to Write Control Values", False)
        End Try
    End Sub
    ''' <summary>
    ''' With no file name it asks the user, and a cancelled dialog returns False. Every option is
    ''' written as an INI key in the "DigitalPro" section, which InitSubmissionTemplates reads back.
    ''' Since oUserSave is ByRef, the caller's structure gets the new name and description.
    ''' </summary>
    Friend Function SaveSubmission(ByRef oUserSave As DP_Submission_Settings, Optional ByVal sFileName As String = Nothing) As Boolean
        Dim sDEF As String, sKEY As String, sVAL As String, Ret As Integer

        If sFileName Is Nothing Then
            Dim dlgSaveFile As New SaveFileDialog
            With dlgSaveFile
                .DefaultExt = ".sub"
                .Title = "Save Submission Template as..."
                .Filter = "As Submission (*.sub)|*.sub"
                .InitialDirectory = Path.Combine(dpAppSettings.sWorkingDir, "templates", "submissions")
                .ShowDialog()
                If .FileName <> "" Then sFileName = .FileName
            End With
        End If
        If sFileName Is Nothing OrElse sFileName = "" Then Return False ' Required parameter was not provided by the user.

        ' The template's name is the file name without its extension, e.g. "Client.sub" gives
        ' "Client".
        oUserSave.sName = System.IO.Path.GetFileNameWithoutExtension(sFileName)
        oUserSave.sDescription = "User-created Submission Template"

        sDEF = "DigitalPro"
        sKEY = "Name"
        sVAL = System.IO.Path.GetFileNameWithoutExtension(sFileName)
        Ret = iniKeySet(sFileName, sDEF, sKEY, sVAL)
        sDEF = "DigitalPro"
        sKEY = "Description"
        sVAL = ""
        Ret = iniKeySet(sFileName, sDEF, sKEY, sVAL)

        sDEF = "DigitalPro"
        sKEY = "BatchFlag"
        ' CShort(True) is -1 in Visual Basic, so flags are written as "-1" or "0"; the loader's
        ' Val(...) <> 0 reads -1 back as True.
        sVAL = Format(CShort(oUserSave.bBatch), "")
        Ret = iniKeySet(sFileName, sDEF, sKEY, sVAL)

        sDEF = "DigitalPro"
        sKEY = "ImageSize"
        ' Reading lResize may derive and store a size from the width and height limits; the limits
        ' themselves are not saved, so this key alone carries the size.
        sVAL = Format(oUserSave.lResize, "")
        Ret = iniKeySet(sFileName, sDEF, sKEY, sVAL)
        sDEF = "DigitalPro"
        sKEY = "ImageDPI"
        sVAL = Format(oUserSave.lDPI, "")
        Ret = iniKeySet(sFileName, sDEF, sKEY, sVAL)
        sDEF = "DigitalPro"
        sKEY = "SharpeningAmount"
        sVAL = Format(oUserSave.lSharpenAmount, "")
        Ret = iniKeySet(sFileName, sDEF, sKEY, sVAL)
        sDEF = "DigitalPro"
        sKEY = "SharpeningRadius"
        sVAL = Format(oUserSave.fSharpenRadius, "")
        Ret = iniKeySet(sFileName, sDEF, sKEY, sVAL)
        sDEF = "DigitalPro"
        sKEY = "SharpeningThreshhold"
        sVAL = Format(oUserSave.lSharpenThreshhold, "")
        Ret = iniKeySet(sFileName, sDEF, sKEY, sVAL)
        sDEF = "DigitalPro"
        sKEY = "EXIF_Data"
        sVAL = Format(oUserSave.iEXIF, "")
        Ret = iniKeySet(sFileName, sDEF, sKEY, sVAL)
        If oUserSave.bSharpenAdaptive Then
            sDEF = "DigitalPro"
            sKEY = "SharpeningType"
            sVAL = "Adaptive"
            Ret = iniKeySet(sFileName, sDEF, sKEY, sVAL)
        Else
            sDEF = "DigitalPro"
            sKEY = "SharpeningType"
            sVAL = ""
            Ret = iniKeySet(sFileName, sDEF, sKEY, sVAL)
        End If
        If oUserSave.bInterpolateLanczos Then
            sDEF = "DigitalPro"
            sKEY = "InterpolationType"
            sVAL = "Lanczos"
            Ret = iniKeySet(sFileName, sDEF, sKEY, sVAL)
        Else
            sDEF = "DigitalPro"
            sKEY = "InterpolationType"
            sVAL = ""
            Ret = iniKeySet(sFileName, sDEF, sKEY, sVAL)
        End If
        sDEF = "DigitalPro"
        sKEY = "AutoLevel"
        sVAL = Format(CShort(oUserSave.bAutoLevel), "")
        Ret = iniKeySet(sFileName, sDEF, sKEY, sVAL)
        sDEF = "DigitalPro"
        sKEY = "MagicColor"
        sVAL = Format(CShort(oUserSave.bMagicColor), "")
        Ret = iniKeySet(sFileName, sDEF, sKEY, sVAL)
        sDEF = "DigitalPro"
        sKEY = "PortraitMagic"
        sVAL = Format(CShort(oUserSave.bPortraitMagic), "")
        Ret = iniKeySet(sFileName, sDEF, sKEY, sVAL)
        If oUserSave.eFormat = DP_Image_Format.DP_EXIF_JPEG Then
            sDEF = "DigitalPro"
            sKEY = "FileFormat"
            ' JPEG is written as "00" and other formats as their number, e.g. 5; Val reads "00"
            ' back as 0.
            sVAL = "0" & Format(oUserSave.eFormat, "")
            Ret = iniKeySet(sFileName, sDEF, sKEY, sVAL)
        Else
            sDEF = "DigitalPro"
            sKEY = "FileFormat"
            sVAL = Format(oUserSave.eFormat, "")
            Ret = iniKeySet(sFileName, sDEF, sKEY, sVAL)
        End If
        sDEF = "DigitalPro"
        sKEY = "GenerateHTML"
        sVAL = Format(CShort(oUserSave.bWeb), "")
        Ret = iniKeySet(sFileName, sDEF, sKEY, sVAL)
        sDEF = "DigitalPro"
        sKEY = "GenerateZIPFile"
        sVAL = Format(CShort(oUserSave.bZipFile), "")
        Ret = iniKeySet(sFileName, sDEF, sKEY, sVAL)
        sDEF = "DigitalPro"
        sKEY = "ThumbnailSize"
        sVAL = Format(oUserSave.iThumbnailSize, "")
        Ret = iniKeySet(sFileName, sDEF, sKEY, sVAL)
        sDEF = "DigitalPro"
        sKEY = "WebTemplate"
        Ret = iniKeySet(sFileName, sDEF, sKEY, oUserSave.sWebTemplate)
        sDEF = "DigitalPro"
        sKEY = "Rows"
        sVAL = Format(oUserSave.iRows, "")
        Ret = iniKeySet(sFileName, sDEF, sKEY, sVAL)
        sDEF = "DigitalPro"
        sKEY = "Cols"
        sVAL = Format(oUserSave.iCols, "")
        Ret = iniKeySet(sFileName, sDEF, sKEY, sVAL)
        sDEF = "DigitalPro"
        sKEY = "ShowPreview"
        sVAL = Format(CShort(oUserSave.bPreview), "")
        Ret = iniKeySet(sFileName, sDEF, sKEY, sVAL)

        sDEF = "DigitalPro"
        sKEY = "ConvertToProfile"
        Ret = iniKeySet(sFileName, sDEF, sKEY, oUserSave.sConvertToProfile)

        sDEF = "DigitalPro"
        sKEY = "Watermark"
        Ret = iniKeySet(sFileName, sDEF, sKEY, oUserSave.sWatermark)

        sDEF = "DigitalPro"
        sKEY = "DropShadow"
        ' Boolean.ToString gives "True" or "False", and the loader tests for the exact text
        ' "True".
        sVAL = oUserSave.AddDropShadow.ToString
        Ret = iniKeySet(sFileName, sDEF, sKEY, sVAL)

        ' The font keys and the color are written only when a font is set; the loader likewise
        ' builds a font and reads the color only when Submit-FontName is not empty.
        If Not oUserSave.fontWatermark Is Nothing AndAlso oUserSave.fontWatermark.Name <> "" Then
            With oUserSave.fontWatermark
                sDEF = "DigitalPro"
                sKEY = "Submit-FontName"
                sVAL = .Name
                Ret = iniKeySet(sFileName, sDEF, sKEY, sVAL)
                sDEF = "DigitalPro"
                sKEY = "Submit-FontSize"
                sVAL = .Size.ToString
                Ret = iniKeySet(sFileName, sDEF, sKEY, sVAL)

                sDEF = "DigitalPro"
                sKEY = "Submit-FontB"
                sVAL = .Bold.ToString
                Ret = iniKeySet(sFileName, sDEF, sKEY, sVAL)

                sDEF = "DigitalPro"
                sKEY = "Submit-FontI"
                sVAL = .Italic.ToString
                Ret = iniKeySet(sFileName, sDEF, sKEY, sVAL)

                sDEF = "DigitalPro"
                sKEY = "Submit-FontU"
                sVAL = .Underline.ToString
                Ret = iniKeySet(sFileName, sDEF, sKEY, sVAL)

            End With
            sDEF = "DigitalPro"
            sKEY = "Submit-FontColor"
            ' ToArgb is a signed Integer that includes alpha, e.g. opaque white is -1, which is
            ' also the loader's default.
            sVAL = oUserSave.fontColor.ToArgb.ToString
            Ret = iniKeySet(sFileName, sDEF, sKEY, sVAL)

        End If
        sDEF = "DigitalPro"
        sKEY = "Submit-UsePhotoshop"
        sVAL = Format(CShort(oUserSave.bUsePhotoshop), "")
        Ret = iniKeySet(sFileName, sDEF, sKEY, sVAL)

        sDEF = "DigitalPro"
        sKEY = "Submit-DoPhotoshopAction"
        sVAL = Format(CShort(oUserSave.bDoPhotoshopAction), "")
        Ret = iniKeySet(sFileName, sDEF, sKEY, sVAL)

        sDEF = "DigitalPro"
        sKEY = "Submit-PSActionSet"
        Ret = iniKeySet(sFileName, sDEF, sKEY, oUserSave.PSRunActionSet)

        sDEF = "DigitalPro"
        sKEY = "Submit-PSAction"
        Ret = iniKeySet(sFileName, sDEF, sKEY, oUserSave.PSRunAction)

        sDEF = "DigitalPro"
        sKEY = "Submit-ZIP-Password"
        Ret = iniKeySet(sFileName, sDEF, sKEY, oUserSave.zipPassword)

        sDEF = "DigitalPro"
        sKEY = "Submit-ZIP-RemoveConverted"
        sVAL = oUserSave.zipRemoveConvertedFiles.ToString
        Ret = iniKeySet(sFileName, sDEF, sKEY, sVAL)

        sDEF = "DigitalPro"
        sKEY = "Submit-Resize-Images"
        sVAL = oUserSave.bResize.ToString
        Ret = iniKeySet(sFileName, sDEF, sKEY, sVAL)

        sDEF = "DigitalPro"
        sKEY = "Submit-SetDPI-Images"
        sVAL = oUserSave.bSetDPI.ToString
        Ret = iniKeySet(sFileName, sDEF, sKEY, sVAL)

        sDEF = "DigitalPro"
        sKEY = "Submit-Convert-Format"
        sVAL = oUserSave.bConvertFormat.ToString
        Ret = iniKeySet(sFileName, sDEF, sKEY, sVAL)

        sDEF = "DigitalPro"
        sKEY = "Submit-Raw-Image-Options"
        Ret = iniKeySet(sFileName, sDEF, sKEY, oUserSave.RawOptions)
        ' Returns True whatever each iniKeySet call returned, since Ret is overwritten by each
        ' call and never checked.
        Return True

    End Function

    ''' <summary>
    ''' Loads every submission template (templates\submissions\*.sub, as SaveSubmission writes them)
    ''' into SubmissionTemplateArray, in file name order.
    ''' </summary>
    Friend Sub InitSubmissionTemplates()
        Dim sDir As String = Path.Combine(Path.Combine(dpAppSettings.sWorkingDir, "templates"), "submissions")
        Dim sFiles() As String = {}
        ' A missing folder leaves the list empty, which makes the array below empty too.
        If Directory.Exists(sDir) Then sFiles = Directory.GetFiles(sDir, "*.sub")
        ' Sorting fixes the order of entries, and so the combo positions and SetSubmission
        ' indexes, to file-name order.
        Array.Sort(sFiles)
        ' With no files this is ReDim (-1), a zero-length array, and the loop below does not run.
        ReDim SubmissionTemplateArray(sFiles.Length - 1)
        For i As Integer = 0 To sFiles.Length - 1
            Dim f As String = sFiles(i)
            Dim k As String = "DigitalPro"
            With SubmissionTemplateArray(i)
                ' A file without a Name key is listed under its file name without the extension.
                .sName = iniKeyGet(f, k, "Name", Path.GetFileNameWithoutExtension(f))
                .sDescription = iniKeyGet(f, k, "Description", "")
                .bBatch = Val(iniKeyGet(f, k, "BatchFlag", "0")) <> 0
                ' Only ImageSize is stored, so MaxWidth and MaxHeight load as 0 and the lResize
                ' getter has nothing to derive from.
                .lResize = Val(iniKeyGet(f, k, "ImageSize", "0"))
                .lDPI = Val(iniKeyGet(f, k, "ImageDPI", "0"))
                .lSharpenAmount = Val(iniKeyGet(f, k, "SharpeningAmount", "0"))
                .fSharpenRadius = Val(iniKeyGet(f, k, "SharpeningRadius", "0"))
                .lSharpenThreshhold = Val(iniKeyGet(f, k, "SharpeningThreshhold", "0"))
                .iEXIF = Val(iniKeyGet(f, k, "EXIF_Data", "0"))
                .bSharpenAdaptive = iniKeyGet(f, k, "SharpeningType", "") = "Adaptive"
                .bInterpolateLanczos = iniKeyGet(f, k, "InterpolationType", "") = "Lanczos"
                .bAutoLevel = Val(iniKeyGet(f, k, "AutoLevel", "0")) <> 0
                .bMagicColor = Val(iniKeyGet(f, k, "MagicColor", "0")) <> 0
                .bPortraitMagic = Val(iniKeyGet(f, k, "PortraitMagic", "0")) <> 0
                ' The number converts straight to DP_Image_Format, so a missing key means JPEG.
                .eFormat = Val(iniKeyGet(f, k, "FileFormat", "0"))
                .bWeb = Val(iniKeyGet(f, k, "GenerateHTML", "0")) <> 0
                .bZipFile = Val(iniKeyGet(f, k, "GenerateZIPFile", "0")) <> 0
                .iThumbnailSize = Val(iniKeyGet(f, k, "ThumbnailSize", "0"))
                .sWebTemplate = iniKeyGet(f, k, "WebTemplate", "")
                .iRows = Val(iniKeyGet(f, k, "Rows", "0"))
                .iCols = Val(iniKeyGet(f, k, "Cols", "0"))
                .bPreview = Val(iniKeyGet(f, k, "ShowPreview", "0")) <> 0
                .sConvertToProfile = iniKeyGet(f, k, "ConvertToProfile", "")
                .sWatermark = iniKeyGet(f, k, "Watermark", "")
                ' Keys written with ToString are tested for the exact text "True"; any other text,
                ' or a missing key, reads as False.
                .AddDropShadow = iniKeyGet(f, k, "DropShadow", "False") = "True"
                .bUsePhotoshop = Val(iniKeyGet(f, k, "Submit-UsePhotoshop", "0")) <> 0
                .bDoPhotoshopAction = Val(iniKeyGet(f, k, "Submit-DoPhotoshopAction", "0")) <> 0
                .PSRunActionSet = iniKeyGet(f, k, "Submit-PSActionSet", "")
                .PSRunAction = iniKeyGet(f, k, "Submit-PSAction", "")
                .zipPassword = iniKeyGet(f, k, "Submit-ZIP-Password", "")
                .zipRemoveConvertedFiles = iniKeyGet(f, k, "Submit-ZIP-RemoveConverted", "False") = "True"
                .bResize = iniKeyGet(f, k, "Submit-Resize-Images", "False") = "True"
                .bSetDPI = iniKeyGet(f, k, "Submit-SetDPI-Images", "False") = "True"
                .bConvertFormat = iniKeyGet(f, k, "Submit-Convert-Format", "False") = "True"
                .RawOptions = iniKeyGet(f, k, "Submit-Raw-Image-Options", "")
                Dim sFont As String = iniKeyGet(f, k, "Submit-FontName", "")
                If sFont <> "" Then
                    Dim fStyle As FontStyle = FontStyle.Regular
                    If iniKeyGet(f, k, "Submit-FontB", "False") = "True" Then fStyle = fStyle Or FontStyle.Bold
                    If iniKeyGet(f, k, "Submit-FontI", "False") = "True" Then fStyle = fStyle Or FontStyle.Italic
                    If iniKeyGet(f, k, "Submit-FontU", "False") = "True" Then fStyle = fStyle Or FontStyle.Underline
                    ' The style flags are combined with Or, e.g. bold and italic together give
                    ' Bold Or Italic; a missing size gives 10 points.
                    .fontWatermark = New Font(sFont, CSng(Val(iniKeyGet(f, k, "Submit-FontSize", "10"))), fStyle)
                    ' A missing color defaults to -1, which Color.FromArgb turns into opaque
                    ' white.
                    .fontColor = Color.FromArgb(CInt(Val(iniKeyGet(f, k, "Submit-FontColor", "-1"))))
                End If
            End With
        Next
    End Sub
End Module
