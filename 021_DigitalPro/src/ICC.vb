' Manages ICC color profiles for images: it works out default profile file paths, loads the user's
' configured paths at startup, caches profile file contents as strings, tags camera images with a
' model-specific profile through the DPEXIF control, and chooses the input, output and proof
' profiles for a color transform. iccInitProfiles must run first. It fills the dpAppSettings path
' fields through iccDefaultProfile, then calls ICCLoadProfiles, which reads each file into the
' shared iccStruct with ICCReadProfileString. ICCAddProfile writes one of those cached strings
' into the control with iccSetProfileString. iccGetProfiles fills a DisplayInfo of profile paths
' that iccSetCorrectionTransform hands to the control, and embedded profiles are turned into
' usable paths by extracting them to temporary files in iccJPEGProfile.
Option Strict Off
Option Explicit On

Imports DPEXIFLib
Imports System.IO
Imports System.Runtime.InteropServices
Imports Atalasoft.Imaging.ColorManagement
Imports DevExpress.XtraEditors
Imports exifCode
Imports winCode
Imports dpImaging

Module ICC

    '---- Buffers for temporarily holding icc and custom tone-adjustment curves
    Private Const DP_ICC_MAX_SIZE As Integer = 512000
    ''' <summary>
    ''' Shared StringBuilder that iccSetProfileString replaces on every call, so it holds only the
    ''' most recently written profile string.
    ''' </summary>
    Dim iBuilder As System.Text.StringBuilder = Nothing

    '----<summary>----
    '' Fix the image's color profile for images which don't have colorProfile set
    '----</summary>----
    Friend Function FixProfile(ByVal targetImage As Atalasoft.Imaging.AtalaImage, ByVal FileName As String) As Boolean
        ' A Nothing image returns False without reading the file.
        If targetImage Is Nothing Then Return False
        ' Only images with no profile are changed. When a profile is already set, or none is found
        ' in the file, execution reaches End Function and the Boolean default, False, is returned.
        If targetImage.ColorProfile Is Nothing Then
            Dim cp As Atalasoft.Imaging.ColorManagement.ColorProfile
            Try
                Try
                    ' Reads the profile embedded in the file named FileName. Any exception here is
                    ' swallowed and treated as no profile, so a file without a profile is not
                    ' logged.
                    cp = Atalasoft.Imaging.ColorManagement.ColorProfile.FromEmbedded(FileName)
                Catch ex As Exception
                    cp = Nothing
                End Try

                If cp IsNot Nothing Then
                    targetImage.ColorProfile = cp
                    Return True
                End If

            Catch ex As Exception
                ' Only failures after the read, such as assigning the profile to the image, reach
                ' this handler, because the inner Try absorbs read errors.
                dpLog("Failed to fix profile for image: " & FileName, "", True)
                Return False
            End Try
        End If
    End Function

    '----<summary>----
    '' Reads and validates the profile strings from the registry - call at startup
    '----</summary>----
    Public Sub iccInitProfiles()

        Dim nProfilePath As String
        Dim nIndex As String
        ' Every key below follows the same two steps: work out the built-in default path for the
        ' key, then read the stored value from the Profiles section with that default as the
        ' fallback. The key strings must match the Case labels in iccDefaultProfile, or the
        ' fallback becomes an empty string.
        nIndex = "ICC_D1X_MODE1"
        nProfilePath = iccDefaultProfile(nIndex)
        dpAppSettings.sICC_D1X_MODE1 = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Profiles", "ICC_D1X_MODE1", nProfilePath)

        nIndex = "ICC_D1X_MODE2"
        nProfilePath = iccDefaultProfile(nIndex)
        dpAppSettings.sICC_D1X_MODE2 = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Profiles", "ICC_D1X_MODE2", nProfilePath)

        nIndex = "ICC_D1"
        nProfilePath = iccDefaultProfile(nIndex)
        dpAppSettings.sICC_D1 = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Profiles", "ICC_D1", nProfilePath)

        nIndex = "ICC_1D"
        nProfilePath = iccDefaultProfile(nIndex)
        dpAppSettings.sICC_1D = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Profiles", "ICC_1D", nProfilePath)


        '----Raw RGB (not ICC) items
        nIndex = "ICC_D1_RAW"
        ' The RAW keys are resolved the same way but ICCLoadProfiles does not cache their
        ' contents; iccGetProfiles uses them only as file paths.
        nProfilePath = iccDefaultProfile(nIndex)
        dpAppSettings.sICC_D1_RAW = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Profiles", "ICC_D1_RAW", nProfilePath)

        nIndex = "ICC_D1X_RAW"
        nProfilePath = iccDefaultProfile(nIndex)
        dpAppSettings.sICC_D1X_RAW = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Profiles", "ICC_D1X_RAW", nProfilePath)

        nIndex = "ICC_D1H_RAW"
        nProfilePath = iccDefaultProfile(nIndex)
        dpAppSettings.sICC_D1H_RAW = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Profiles", "ICC_D1H_RAW", nProfilePath)

        nIndex = "ICC_OTHER"
        nProfilePath = iccDefaultProfile(nIndex)
        dpAppSettings.sICC_Other = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Profiles", "ICC_OTHER", nProfilePath)

        '----Output Profiles
        nIndex = "ICC_MONITOR"
        ' The monitor default comes from the current screen profile through iccGetMonitorProfile
        ' rather than from sProfileDir, and the printer default is an empty string.
        nProfilePath = iccDefaultProfile(nIndex)
        dpAppSettings.sICC_MONITOR = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Profiles", "ICC_MONITOR", nProfilePath)

        nIndex = "ICC_PRINTER"
        nProfilePath = iccDefaultProfile(nIndex)
        dpAppSettings.sICC_PRINTER = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Profiles", "ICC_PRINTER", nProfilePath)

        nIndex = "ICC_WEB"
        nProfilePath = iccDefaultProfile(nIndex)
        dpAppSettings.sICC_WEB = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Profiles", "ICC_WEB", nProfilePath)

        nIndex = "ICC_WORKING"
        nProfilePath = iccDefaultProfile(nIndex)
        dpAppSettings.sICC_WORKING = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Profiles", "ICC_WORKING", nProfilePath)

        ' Must come after all the settings above, because ICCLoadProfiles reads the files named by
        ' these dpAppSettings fields into the module-level iccStruct.
        ICCLoadProfiles(iccStruct)

    End Sub

    '----<summary>----
    '' Makes a copy of the ICC profile for later reloading
    '----</summary>----
    Public iccStruct As eICCStruct '---Struct of ICC profiles

    '----<summary>----
    '' Call this to add a color profile to a JPEG. 
    '' Errors on this should not cause abort. A log file should be generated. Ideally, another
    '' function will be run to 'delete' the file in which it couldn't correct. To preserve raw data, 
    '' remember not to allow file modifications
    '' Tagging error: -1, No changes: 0, Tagging successful: 1
    '----</summary>----
    Public Function ICCAddProfile(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl, ByRef eStruct As imageDB.ImageMetaData, ByRef iccStruct As eICCStruct, ByRef sImageName As String) As Int16
        ' Returns 1 when a profile string was written and -1 when the control did not accept it.
        ' Every other path reaches End Function and yields the Int16 default of 0: no EXIF, a
        ' model in no list, an empty cached profile, a tagging setting that is off, or a caught
        ' exception. The iccStruct parameter hides the module field of the same name, so the
        ' caller decides which cached set is used.
        Try
            With eStruct
                '----Camera specific profiles
                If .HasEXIF Then
                    Dim sProfile       As String  '----The valid ICC color profile to add
                    ' Only the maker is tested here. The model is then compared exactly against
                    ' the Case strings, and a model matching none of them falls into Case Else,
                    ' which leaves the image untagged.
                    If .IsCamera("NIKON CORPORATION", "", "") Then
                        Select Case .EXIF.Model
                            ' For these models the mode comes from the file name, not the EXIF
                            ' color space. A leading underscore selects the Mode 2 profile and
                            ' anything else selects Mode 1. For example, _DSC0001.JPG gets
                            ' cD1X_Mode2_Profile and DSC0001.JPG gets cD1X_Mode1_Profile.
                            Case "NIKON D50", "NIKON D70S", "NIKON D200", "NIKON D80", "NIKON D40", "NIKON D40X", _
                                 "NIKON D3", "NIKON D300", "NIKON D2HS", "NIKON D2XS"

                                '----Mode 2 is sRGB type profiles ***
                                '----May add the ability to set filenames to change modes in the future
                                Dim sFN = Left(Path.GetFileName(sImageName), 1)
                                ' An empty file name gives an empty first character, so it takes
                                ' the Mode 1 branch.
                                If sFN = "_" Then
                                    ' An empty cached string means the file was missing, empty,
                                    ' too large or unreadable when ICCReadProfileString loaded it.
                                    ' In that case only a log entry is written and 0 is returned.
                                    If iccStruct.cD1X_Mode2_Profile IsNot Nothing AndAlso Len(iccStruct.cD1X_Mode2_Profile) > 0 Then
                                        ' False means the control did not report writing the full
                                        ' string length. The modal message box waits for the user
                                        ' before -1 is returned.
                                        If iccSetProfileString(ctlEXIF, iccStruct.cD1X_Mode2_Profile) = False Then
                                            XtraMessageBox.Show("Error tagging MODE2 image: " & sImageName & " with ICC profile.", SPLicense.AppName & " Dialog", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                            Return -1
                                        Else
                                            Return 1
                                        End If
                                    Else
                                        dpLog("Unable to ICC tag: " & sImageName, " due to no D1X/H Mode 2 profile", True)
                                    End If
                                Else
                                    If iccStruct.cD1X_Mode1_Profile IsNot Nothing AndAlso Len(iccStruct.cD1X_Mode1_Profile) > 0 Then
                                        If iccSetProfileString(ctlEXIF, iccStruct.cD1X_Mode1_Profile) = False Then
                                            XtraMessageBox.Show("Error tagging MODE1 image: " & sImageName & " with ICC profile.", SPLicense.AppName & " Dialog", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                            Return -1
                                        Else
                                            Return 1
                                        End If
                                    Else
                                        dpLog("Unable to ICC tag: " & sImageName, " due to no D1X/H Mode 1/3 profile", True)
                                    End If
                                End If

                            ' A model string listed in both Case lists is handled only by the
                            ' first, because Select Case takes the first matching case.
                            Case "NIKON D1X", "NIKON D1H", "NIKON D100", "NIKON D2H", _
                                "NIKON D70", "NIKON D2HS", "NIKON D2X", "NIKON D1"

                                ' When IsCamera matches with the D1 model argument, tagging
                                ' depends on the profile_d1_images setting. For the other models
                                ' in this list, the EXIF color space chooses the mode profile.
                                If .IsCamera("NIKON CORPORATION", "NIKON D1", "") Then
                                    ' ---If ALL D1 images must be tagged with the special D1 ICC profile
                                    Dim bTagAllD1 As Boolean
                                    ' Val turns any stored value starting with a nonzero number
                                    ' into True. The default "0", or text that does not start with
                                    ' a number, gives 0 and leaves the image untagged.
                                    bTagAllD1 = (Val(dpAppSettings.GetDynamicSetting(SPLicense.RegName, "ICC", "profile_d1_images", "0")) <> 0)
                                    If bTagAllD1 Then
                                        If iccStruct.cD1Profile IsNot Nothing AndAlso Len(iccStruct.cD1Profile) > 0 Then
                                            If iccSetProfileString(ctlEXIF, iccStruct.cD1Profile) = False Then
                                                XtraMessageBox.Show("Error tagging Nikon D1 image: " & sImageName & " with ICC profile.", SPLicense.AppName & " Dialog", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                                Return -1
                                            Else
                                                Return 1
                                            End If
                                        Else
                                            dpLog("Unable to ICC tag: " & sImageName, " due to no D1 profile", True)
                                        End If
                                    End If
                                Else
                                    ' The color space is trimmed and upper-cased, so "mode3 "
                                    ' matches MODE3. MODE1 and MODE3 share the Mode 1 profile, and
                                    ' every other value, including an empty color space, gets the
                                    ' Mode 2 profile.
                                    sProfile = UCase(Trim(.EXIF.ColorSpace))
                                    If sProfile = "MODE1" OrElse sProfile = "MODE3" Then
                                        If iccStruct.cD1X_Mode1_Profile IsNot Nothing AndAlso Len(iccStruct.cD1X_Mode1_Profile) > 0 Then
                                            If iccSetProfileString(ctlEXIF, iccStruct.cD1X_Mode1_Profile) = False Then
                                                XtraMessageBox.Show("Error tagging MODE1 image: " & sImageName & " with ICC profile.", SPLicense.AppName & " Dialog", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                                Return -1
                                            Else
                                                Return 1
                                            End If
                                        Else
                                            dpLog("Unable to ICC tag: " & sImageName, " due to no D1X/H Mode 1/3 profile", True)
                                        End If
                                    Else
                                        If iccStruct.cD1X_Mode2_Profile IsNot Nothing AndAlso Len(iccStruct.cD1X_Mode2_Profile) > 0 Then
                                            If iccSetProfileString(ctlEXIF, iccStruct.cD1X_Mode2_Profile) = False Then
                                                XtraMessageBox.Show("Error tagging MODE2 image: " & sImageName & " with ICC profile.", SPLicense.AppName & " Dialog", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                                Return -1
                                            Else
                                                Return 1
                                            End If
                                        Else
                                            dpLog("Unable to ICC tag: " & sImageName, " due to no D1X/H Mode 2 profile", True)
                                        End If

                                    End If
                                End If

                            Case Else
                        End Select
                    Else
                        ' Three model checks share the c1D_Profile string, gated by the
                        ' profile_1d_images setting the same way as the D1 setting above.
                        If .IsCamera("CANON", "CANON EOS-1D", "") OrElse .IsCamera("CANON", "CANON EOS D30", "") OrElse .IsCamera("CANON", "CANON EOS D60", "") Then
                            Dim bTagAll1D As Boolean
                            bTagAll1D = (Val(dpAppSettings.GetDynamicSetting(SPLicense.RegName, "ICC", "profile_1d_images", "0")) <> 0)
                            If bTagAll1D Then
                                ' There is no Nothing test here, but Len of Nothing is 0, so an
                                ' unloaded field also skips tagging and the function returns 0
                                ' without a log entry.
                                If Len(iccStruct.c1D_Profile) > 0 Then
                                    If iccSetProfileString(ctlEXIF, iccStruct.c1D_Profile) = False Then
                                        XtraMessageBox.Show("Error tagging Canon 1D image: " & sImageName & " with ICC profile.", SPLicense.AppName & " Dialog", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                        Return -1
                                    Else
                                        Return 1
                                    End If
                                End If
                            Else
                                ' This entry is logged when the profile_1d_images setting is off.
                                dpLog("Unable to ICC tag: " & sImageName, " due to no Canon profile", True)
                            End If
                        Else
                            ' The unmatched model string is passed as the second log argument.
                            dpLog("Found unknown camera model to tag with ICC profile. ", .EXIF.Model, True)
                        End If
                    End If
                Else
                    ' Reached when the metadata has no EXIF block. The image is left unchanged and
                    ' 0 is returned.
                    dpLog("Found existing ICC profile for: ", sImageName, True)
                End If
            End With
        Catch ex As Exception
            ' Exceptions are logged and swallowed so the caller can go on to the next image. The
            ' result is then 0, the same as no change.
            dpLog("Error adding profile to image: " & sImageName, ex.ToString, True)
        End Try
    End Function


    '----<Summary>----
    '' Copies the ICC profile strings to memory for use with the supplied struct
    '' All profile names are set
    '----<Summary>----
    Public Function ICCLoadProfiles(ByRef iccStruct As eICCStruct) As Boolean
        ' Each call overwrites its target field and empties it when the file is missing, empty,
        ' over the size limit or unreadable. A reload therefore clears profiles whose files have
        ' since gone away.
        ICCReadProfileString(iccStruct.cD1X_Mode1_Profile, dpAppSettings.sICC_D1X_MODE1)
        ICCReadProfileString(iccStruct.cD1X_Mode2_Profile, dpAppSettings.sICC_D1X_MODE2)
        ' The D1H mode fields are filled from the same D1X mode settings, so both pairs hold
        ' identical strings.
        ICCReadProfileString(iccStruct.cD1H_Mode1_Profile, dpAppSettings.sICC_D1X_MODE1)
        ICCReadProfileString(iccStruct.cD1H_Mode2_Profile, dpAppSettings.sICC_D1X_MODE2)
        ICCReadProfileString(iccStruct.cD1Profile, dpAppSettings.sICC_D1)
        ICCReadProfileString(iccStruct.c1D_Profile, dpAppSettings.sICC_1D)
        ICCReadProfileString(iccStruct.cOtherProfile, dpAppSettings.sICC_Other)
        ICCReadProfileString(iccStruct.cWorkingProfile, dpAppSettings.sICC_WORKING)
    End Function

    '----<Summary>----
    '' Returns the string for an ICC profile. It's a wrapper for an array being returned
    '' The returned string is used in the iccStruct structure to preserve items across
    '' calls and avoids the calling function from having to declare structures.
    '----</summary>----
    Private Function ICCReadProfileString(ByRef sBuffer As String, ByRef sFileName As String) As Boolean
        ' Reads a whole file into sBuffer as a string of the same length, using legacy VB file
        ' numbers. ByRef lets it write straight into an eICCStruct field. Every failure path
        ' leaves sBuffer empty, which ICCAddProfile treats as no profile.
        Dim iFile As Integer
        Try
            ' A missing file returns False with no message.
            If System.IO.File.Exists(sFileName) Then
                iFile = FreeFile()
                FileOpen(iFile, sFileName, OpenMode.Binary, OpenAccess.Read)
                Dim lFileSize As Long = LOF(iFile)
                If lFileSize > 0 Then
                    ' Files larger than DP_ICC_MAX_SIZE (512000 bytes) are refused with a message
                    ' box. The first figure in the message is formatted with grouping as 512,000,
                    ' and the second is formatted without it.
                    If lFileSize > DP_ICC_MAX_SIZE Then
                        XtraMessageBox.Show("You've specified a profile: " & sFileName & " that is over " & _
                            Format(DP_ICC_MAX_SIZE, "###,###") & " bytes. " & _
                            SPLicense.AppName & " only supports custom profiles up to: " & _
                            Format(DP_ICC_MAX_SIZE, "") & " bytes. Larger profiles can't be used for auto-tagging.", _
                            SPLicense.AppName & " Dialog", MessageBoxButtons.OK)
                        FileClose(iFile)
                        sBuffer = ""
                        Return False
                    Else
                        ' The string is pre-sized to the file length because FileGet reads into a
                        ' string only as many characters as it already holds. The file was just
                        ' opened, so the read starts at its first byte.
                        sBuffer = New String(vbNullChar, lFileSize)
                        '----Get the entire file into a buffer
                        FileGet(iFile, sBuffer, -1, False)
                        FileClose(iFile)
                        '----success
                        Return True
                    End If
                Else
                    FileClose(iFile)
                    sBuffer = ""
                    Return False
                End If
            Else
                sBuffer = ""
                Return False
            End If
        Catch ex As Exception
            ' Errors are reported through dpEx, the file number is closed and the buffer is
            ' cleared before returning False.
            dpEx(ex, "Unable to load profiel string: " & sFileName, False)
            FileClose(iFile)
            sBuffer = ""
            Return False
        End Try
    End Function

    '----<Summary>----
    '' Returns the byte array of a profile specified to the method
    '' Returns TRUE/FALSE on success/failure
    '----</summary>----
    Private Function ICCReadProfile(ByRef cArray As Byte(), ByRef sFileName As String) As Boolean
        ' Byte-array counterpart of ICCReadProfileString: cArray is resized to the file length and
        ' filled in one FileGet call. cArray is left as it was on any failure.
        Dim iFile As Integer
        Try
            ' A missing file takes no branch that returns, so the function reaches End Function
            ' and returns False.
            If System.IO.File.Exists(sFileName) Then
                iFile = FreeFile()
                FileOpen(iFile, sFileName, OpenMode.Binary, OpenAccess.Read)
                Dim lFileSize As Long = LOF(iFile)
                If lFileSize > 0 Then
                    If lFileSize > DP_ICC_MAX_SIZE Then
                        XtraMessageBox.Show("You've specified a profile: " & sFileName & " that is over " & _
                            Format(DP_ICC_MAX_SIZE, "###,###") & " bytes in size. " & _
                            SPLicense.AppName & " only supports custom profiles up to: " & _
                            Format(DP_ICC_MAX_SIZE, "") & " bytes. Larger profiles can't be used for auto-tagging.", _
                            SPLicense.AppName & " Dialog", MessageBoxButtons.OK)
                        FileClose(iFile)
                        Return False
                    Else
                        ' LOF minus one is the upper bound, so a 1,000-byte file gives indexes 0
                        ' to 999.
                        ReDim cArray(LOF(iFile) - 1)
                        ' With ArrayIsDynamic set to False, no array descriptor is expected in the
                        ' file, so the raw bytes fill exactly the elements already allocated.
                        FileGet(iFile, cArray, -1, False, False)
                        FileClose(iFile)
                        '----success
                        Return True
                    End If
                Else
                    FileClose(iFile)
                    Return False
                End If
            End If

        Catch
            FileClose(iFile)
            Return False
        End Try
    End Function

    '----<Summary>----
    '' Returns the system default default ICC Profile name given a type of ICC image
    '----</summary>----
    Public Function iccDefaultProfile(ByRef sIndex As String) As String
        Dim sProfile As String
        Try
            ' Maps a settings key to a built-in default path under dpAppSettings.sProfileDir. An
            ' unknown key gives an empty string. Several keys share one file; for example,
            ' ICC_OTHER, ICC_WEB and ICC_D1X_MODE1 all resolve to the same sRGB file.
            Select Case sIndex
                Case "ICC_D1X_MODE1"
                    sProfile = Path.Combine(dpAppSettings.sProfileDir, "sRGB Color Space Profile.icm")
                Case "ICC_D1X_MODE2"
                    sProfile = Path.Combine(dpAppSettings.sProfileDir, "AdobeRGB1998.icc")
                Case "ICC_D1"
                    sProfile = Path.Combine(dpAppSettings.sProfileDir, "NTSC1953.icc")
                Case "ICC_D1_RAW"
                    sProfile = Path.Combine(dpAppSettings.sProfileDir, "d1.dat")
                Case "ICC_D1X_RAW"
                    ' The D1X and D1H raw keys both default to none.icm.
                    sProfile = Path.Combine(dpAppSettings.sProfileDir, "none.icm")
                Case "ICC_D1H_RAW"
                    sProfile = Path.Combine(dpAppSettings.sProfileDir, "none.icm")
                Case "ICC_1D"
                    sProfile = Path.Combine(dpAppSettings.sProfileDir, "AdobeRGB1998.icc")
                Case "ICC_OTHER"
                    sProfile = Path.Combine(dpAppSettings.sProfileDir, "sRGB Color Space Profile.icm")
                Case "ICC_MONITOR"  '----Carries the currently used Monitor profile
                    ' Read from the system at call time, so the default follows the display
                    ' profile active when the settings are loaded.
                    sProfile = iccGetMonitorProfile()           '---Pull from system
                Case "ICC_WEB"
                    sProfile = Path.Combine(dpAppSettings.sProfileDir, "sRGB Color Space Profile.icm")
                Case "ICC_PRINTER"  '----Carries the currently used Ouput Printer profile
                    ' There is no default printer profile. Later File.Exists checks on an empty
                    ' path return False, so proofing is skipped until one is configured.
                    sProfile = ""
                Case "ICC_WORKING"
                    sProfile = Path.Combine(dpAppSettings.sProfileDir, "AdobeRGB1998.icc")
                Case Else
                    sProfile = ""                               '----Failed assignment.
            End Select
            Return sProfile
        Catch ex As Exception
            ' Any exception, such as one from Path.Combine on a bad sProfileDir, is reported
            ' through dpEx and an empty path is returned.
            dpEx(ex, "Failed to set profile for: " & sIndex.ToString, False)
            Return ""
        End Try
    End Function

    '----<Summary>----
    '' Estimates the required input, output and proofing profiles for an image based upon
    '' the EXIF metadata and file-type.  Forces use of correct profiles based on file type.
    '' Returns
    '' 1  if all profiles accounted for and set.
    '' 0  if no profiles are being used
    '' -1 if no ICC images are available.
    '----<Summary>----
    Public Function iccGetProfiles(ByRef useProfiles As DisplayInfo, ByRef eStruct As imageDB.ImageMetaData, ByRef eImageFileType As imageFileType) As Integer

        Dim emdProfile    As String  '----The ICC profile embedded in the image file
        Dim bRawType      As Boolean '----Whether or not it's a raw rgb image

        ' Outputs are reset first. outputProfile is kept for Printer and Web because the caller
        ' supplies it for those types, while every other type has it rebuilt below.
        useProfiles.bDeleteInputProfile = False
        useProfiles.inputProfile = ""
        If (useProfiles.outputType <> "Printer") And (useProfiles.outputType <> "Web") Then
            useProfiles.outputProfile = ""
        End If
        useProfiles.proofProfile = ""

        '----Find out how to handle our images based on the Output Profile
        Dim sOutputProfile As String = ""   '----Used to translate useProfiles.outputProfile to new
        ' First stage picks a candidate output path into sOutputProfile from outputType. Web
        ' prefers the caller's path, then the web setting if that file exists. Printer uses the
        ' caller's path only if the file exists. Working and File use the working profile, and
        ' Monitor uses the monitor setting if its file exists. Any other type leaves the candidate
        ' empty.
        Select Case useProfiles.outputType
            Case "Web"
                If useProfiles.outputProfile <> "" Then
                    sOutputProfile = useProfiles.outputProfile
                Else
                    If System.IO.File.Exists(dpAppSettings.sICC_WEB) Then
                        sOutputProfile = dpAppSettings.sICC_WEB
                    End If
                End If

            Case "Printer"
                '-----If there is an output profile set and it's valid...
                If System.IO.File.Exists(useProfiles.outputProfile) Then
                    sOutputProfile = useProfiles.outputProfile
                    useProfiles.proofProfile = ""
                Else
                    sOutputProfile = ""
                    useProfiles.proofProfile = ""
                End If
            Case "Working"
                sOutputProfile = dpAppSettings.sICC_WORKING
            Case "File"
                sOutputProfile = dpAppSettings.sICC_WORKING
            Case "Monitor"
                If System.IO.File.Exists(dpAppSettings.sICC_MONITOR) Then
                    sOutputProfile = dpAppSettings.sICC_MONITOR
                Else
                    '-----Continue to use...
                End If
            Case Else
                '----Monitor is currently the standard mode.
        End Select

        '----Translate any handling of color according to settings
        Select Case dpAppSettings.sColorCorrect
            ' Second stage applies the sColorCorrect mode. Off returns 0 before any input profile
            ' is looked up, so bDeleteInputProfile stays False and no temporary file is made.
            Case "Off"
                Return 0
            ' ICC mode requires the candidate output file to exist; otherwise it returns 0 with
            ' the input profile still empty.
            Case "ICC"
                If System.IO.File.Exists(sOutputProfile) Then
                    useProfiles.outputProfile = sOutputProfile
                    useProfiles.proofProfile = ""
                Else
                    Return 0
                End If
            Case "Proof"
                ' Proof only acts for Monitor output. For other output types, and for modes other
                ' than Off, ICC and Proof, outputProfile keeps the value left by the reset: the
                ' caller's path for Printer and Web, and empty for the rest.
                If useProfiles.outputType = "Monitor" Then
                    ' The printer setting becomes the proof profile only when its file exists, so
                    ' a missing printer file gives a plain input-to-output transform.
                    If System.IO.File.Exists(dpAppSettings.sICC_PRINTER) Then
                        useProfiles.proofProfile = dpAppSettings.sICC_PRINTER
                    Else
                        '-----Our proof profile will be going to the default output profile -- which we don't want
                        useProfiles.proofProfile = ""
                    End If
                    If System.IO.File.Exists(sOutputProfile) Then
                        useProfiles.outputProfile = sOutputProfile
                    Else
                        Return 0
                    End If
                End If
            Case Else
        End Select

        '----Based upon the image type, alter the EXIF metadata
        Select Case eImageFileType
            ' Third stage picks the input profile by file type. For these types an embedded
            ' profile always wins and is extracted to a temp file. bDeleteInputProfile is set True
            ' only for such extracted files.
            Case imageFileType.dp_image_file_JPEG, imageFileType.dp_image_file_TIF
                '----Get the internal profile if there is one
                emdProfile = iccJPEGProfile(eStruct)
                If emdProfile <> "" Then
                    '----Use the embedded profile
                    useProfiles.inputProfile = emdProfile
                    useProfiles.bDeleteInputProfile = True
                Else
                    '----The getting of a profile is all based upon exif!
                    Select Case eStruct.EXIF.ColorSpace
                        ' Without an embedded profile, the EXIF color space decides. MODE2 falls
                        ' back to the working profile and MODE1/MODE3 to the web profile when the
                        ' configured mode file is missing.
                        Case "MODE2"
                            '----This will seldom, if ever happen because we pay attention to the CS
                            If System.IO.File.Exists(dpAppSettings.sICC_D1X_MODE2) Then
                                useProfiles.inputProfile = dpAppSettings.sICC_D1X_MODE2
                            Else
                                useProfiles.inputProfile = dpAppSettings.sICC_WORKING
                            End If
                        Case "MODE1", "MODE3"
                            If System.IO.File.Exists(dpAppSettings.sICC_D1X_MODE1) Then
                                useProfiles.inputProfile = dpAppSettings.sICC_D1X_MODE1
                            Else
                                useProfiles.inputProfile = dpAppSettings.sICC_WEB
                            End If
                        Case Else
                            '----This covers everything else
                            Select Case eStruct.EXIF.Model
                                Case "NIKON D1"
                                    useProfiles.inputProfile = dpAppSettings.sICC_D1
                                Case "CANON EOS-1D", "CANON EOS D30", "CANON EOS D60"
                                    useProfiles.inputProfile = dpAppSettings.sICC_1D
                                Case Else
                                    useProfiles.inputProfile = "" '----Because we already checked and there is none
                            End Select
                    End Select
                End If
            ' This raw type always gets the 1D setting whether or not the file exists. The final
            ' test only checks for non-empty strings, and file existence is checked later in
            ' iccSetCorrectionTransform.
            Case imageFileType.dp_image_file_1DRaw
                useProfiles.inputProfile = dpAppSettings.sICC_1D
            Case imageFileType.dp_image_file_CanonJPEG
                emdProfile = iccJPEGProfile(eStruct)
                If emdProfile <> "" Then
                    '----Use the embedded profile
                    useProfiles.inputProfile = emdProfile
                    useProfiles.bDeleteInputProfile = True
                Else
                    useProfiles.inputProfile = dpAppSettings.sICC_1D
                End If
            ' Raw types set bRawType only when their raw profile file exists. The fallbacks use an
            ' ordinary profile and leave bRawType False, so a normal transform can still be
            ' reported. Exit Select just leaves the Select early.
            Case imageFileType.dp_image_file_d1raw
                If System.IO.File.Exists(dpAppSettings.sICC_D1_RAW) Then
                    useProfiles.inputProfile = dpAppSettings.sICC_D1_RAW
                    bRawType = True
                Else
                    useProfiles.inputProfile = dpAppSettings.sICC_WORKING
                    Exit Select
                End If
            ' The D1X raw type falls back first to the Mode 2 profile, then to the working
            ' profile.
            Case imageFileType.dp_image_file_d1xraw
                If System.IO.File.Exists(dpAppSettings.sICC_D1X_RAW) Then
                    useProfiles.inputProfile = dpAppSettings.sICC_D1X_RAW
                    bRawType = True
                Else
                    If System.IO.File.Exists(dpAppSettings.sICC_D1X_MODE2) Then
                        useProfiles.inputProfile = dpAppSettings.sICC_D1X_MODE2
                    Else
                        useProfiles.inputProfile = dpAppSettings.sICC_WORKING
                        Exit Select
                    End If
                End If
            Case imageFileType.dp_image_file_d1hraw, imageFileType.dp_image_file_d100raw
                If System.IO.File.Exists(dpAppSettings.sICC_D1H_RAW) Then
                    useProfiles.inputProfile = dpAppSettings.sICC_D1H_RAW
                    bRawType = True
                Else
                    If System.IO.File.Exists(dpAppSettings.sICC_D1X_MODE2) Then
                        useProfiles.inputProfile = dpAppSettings.sICC_D1X_MODE2
                    Else
                        useProfiles.inputProfile = dpAppSettings.sICC_WORKING
                        Exit Select
                    End If
                End If
            Case imageFileType.dp_image_file_NikonJPEG, imageFileType.dp_image_file_NikonTIFF
                '----Look for an embedded profile
                emdProfile = iccJPEGProfile(eStruct)
                If emdProfile <> "" Then
                    '----Use the embedded profile
                    useProfiles.inputProfile = emdProfile
                    useProfiles.bDeleteInputProfile = True
                Else
                    useProfiles.inputProfile = "" '----Because we already checked and there is none
                End If
            ' Cache files always use the working profile as input, and nothing is marked for
            ' deletion.
            Case imageFileType.dp_image_file_Cache
                useProfiles.inputProfile = dpAppSettings.sICC_WORKING
                useProfiles.bDeleteInputProfile = False
            Case Else
                '---Default operation
        End Select

        ' Returns 1 when both paths are set and the input is an ordinary profile, -1 when the
        ' input is a raw item, and 0 otherwise. For example, in ICC mode with a valid monitor
        ' output, a d1raw file returns -1 when sICC_D1_RAW exists. If that file is missing, the
        ' same image uses the working profile and returns 1.
        If (useProfiles.inputProfile <> "") And (useProfiles.outputProfile <> "") And (bRawType = False) Then
            Return 1 '----Means we have a transform
        ElseIf (useProfiles.inputProfile <> "") And (useProfiles.outputProfile <> "") And (bRawType = True) Then
            Return -1
        Else
            Return 0 '----No transform needed 
        End If

    End Function

    '----<Summary>----
    '' Wrapper to set the color transform from the supplied information
    '' Returns TRUE if there's a color transform being created, false otherwise
    '----<Summary>----
    Public Function iccSetCorrectionTransform(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl, ByRef useProfiles As DisplayInfo, ByRef eImageFileType As imageFileType) As Boolean
        ' Static copy of the last profiles accepted by the control. It keeps its value across
        ' calls and is written only in this function.
        Static gq As DisplayInfo
    '----<VOL>----
        On Error GoTo ErrHand
        Dim iSuccess As Integer

        ' Both paths must be non-empty and name existing files. Otherwise the control's transform
        ' is switched off with mode 0 and empty strings.
        If (useProfiles.inputProfile <> "") And (useProfiles.outputProfile <> "") AndAlso _
                System.IO.File.Exists(useProfiles.inputProfile) AndAlso _
                System.IO.File.Exists(useProfiles.outputProfile) Then
            If False Then
                Return True
            End If

            ' The check above already requires non-empty input and output, so only an empty proof
            ' path is actually converted here and passed to the control as Nothing.
            If useProfiles.inputProfile = "" Then useProfiles.inputProfile = Nothing
            If useProfiles.proofProfile = "" Then useProfiles.proofProfile = Nothing
            If useProfiles.outputProfile = "" Then useProfiles.outputProfile = Nothing

            ' Mode 1 asks the control for a transform from the input profile, through the optional
            ' proof profile, to the output profile.
            iSuccess = ctlEXIF.SetColorTransform(1, useProfiles.inputProfile, useProfiles.proofProfile, useProfiles.outputProfile)
            If iSuccess <> 0 Then
                '---returns 1 if the profile is valid or 0 if not
                gq.inputProfile = useProfiles.inputProfile
                gq.outputProfile = useProfiles.outputProfile
                gq.proofProfile = useProfiles.proofProfile

                Return True
            Else
                ' On rejection the remembered profiles are cleared, so gq never describes a
                ' transform the control refused.
                gq.inputProfile = ""
                gq.outputProfile = ""
                gq.proofProfile = ""

                Return False
            End If
        Else
            ' The off branch reaches Exit Function without assigning a result, so it returns
            ' False.
            iSuccess = ctlEXIF.SetColorTransform(0, "", "", "")
            gq.inputProfile = ""
            gq.outputProfile = ""
            gq.proofProfile = ""
        End If
        Exit Function
    ' Errors raised by the control are reported through dpError and the function returns False.
    ErrHand:
        dpError("Creating Color Transform")
    End Function

    '----<Summary>-----
    '' Given a valid combo box, loads the available printer profiles installed
    '----<Summary>----
    Public Function iccLoadPrinterProfiles(ByRef lstControl As System.Windows.Forms.ComboBox) As Boolean
        Dim diri    As IO.FileInfo
        Dim sColorsDir As String
        Dim sPath As String
        ' The fixed entry is added first and selected at the end, so index 0 always means the
        ' printer's own color management and later items are file names.
        lstControl.Items.Clear()
        lstControl.Items.Add("Use Printer's Color Management")

        sColorsDir = iccGetColorDirectory()
        If sColorsDir <> "" Then
            sPath = Trim(sColorsDir)
            ' Every file in the directory is listed by name only, with no extension filter. A full
            ' path needs iccGetColorDirectory combined with the chosen name.
            For Each diri In New IO.DirectoryInfo(sColorsDir).GetFiles()
                lstControl.Items.Add(diri.Name)
            Next
        Else
            '----Do nothing!
        End If

        lstControl.SelectedIndex = 0 '----Set to default
    End Function

    '-----<Summary>----
    '' Returns the directory where system printer profiles are stored
    '----<Summary>----
    Public Function iccGetColorDirectory() As String
        Dim sPath As String
        Dim sBuffer As String = ""
        Dim iRet As Integer
        Dim iSize As Integer

        ' GetColorDirectory fills a caller-supplied buffer. The string is pre-filled with 260 null
        ' characters, iSize passes its size, and trailing nulls are stripped from the result.
        sPath = New String(vbNullChar, 260)
        iSize = 260
        iRet = GetColorDirectory(sBuffer, sPath, iSize)
        ' A zero return means the call failed. The empty string returned makes
        ' iccLoadPrinterProfiles list only its fixed entry.
        If iRet <> 0 Then
            Return sPath.TrimEnd(vbNullChar)
        Else
            Return ""
        End If
    End Function

    '----<Summary>----
    '' Saves the image's embedded ICC profile to a temporary file and returns its name
    '----<Summary>----
    Public Function iccJPEGProfile(ByRef estruct As imageDB.ImageMetaData) As String
        Dim iLen  As Integer
        Dim sTemp As String
        Dim cProfile As ColorProfile

        Try
            ' Building a ColorProfile from the image path reads its embedded profile, which is
            ' saved to a new temp .icm file in the image's own folder. Any failure, including one
            ' from the constructor or the save, is caught and gives an empty string.
            cProfile = New ColorProfile(estruct.FullPath)
            If cProfile IsNot Nothing Then
                sTemp = DP.dpTempFile("icm", IO.Path.GetDirectoryName(estruct.FullPath))
                cProfile.Save(sTemp)
                iLen = CInt(New IO.FileInfo(sTemp).Length)
                ' A zero-length saved file counts as no embedded profile.
                If iLen <> 0 Then
                    Return sTemp
                Else
                    Return ""
                End If
            Else
                Return ""
            End If

        Catch ex As Exception
            Return ""
        End Try
    End Function

    '----<Summary>----
    '' Returns the ICC profile held in memory as a string
    '----<Summary>----
    Public Function iccJPEGProfileMemory(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl) As String

        Dim sXYZ  As String

        On Error GoTo ErrHand
        ' Reads the profile held by the EXIF control as a VB string. An absent profile, empty data
        ' or any error all give an empty string.
        If ctlEXIF.ICCProfileExists <> 0 Then
            sXYZ = ctlEXIF.ICCProfileGetDataVBString()
            If Len(sXYZ) <> 0 Then
                Return sXYZ
            End If
        Else
            Return ""
        End If
        Return ""
ErrHand:
        Return ""
    End Function

    '----<summary>----
    '' Inserts the string into the memory profile for color management. Doesn't check 
    '' whether the string is a valid profile or not. A test for ICC validity happens
    '' at save though.
    '----</summary>----
    Public Function iccSetProfileString(ByRef ctlexif As DPEXIFLib.DPEXIFCtrl, ByRef sPtr As String) As Boolean
        Dim iError As Integer
        ' A Nothing or empty string returns False without touching the control.
        If sPtr Is Nothing OrElse sPtr = "" Then Return False
        ' When the control holds no profile, one is created before data is written into it.
        If ctlexif.ICCProfileExists = 0 Then
            iError = ctlexif.ICCProfileCreate()
        End If
        ' The string is copied through the shared iBuilder and written together with its length.
        ' Success means the control returned exactly that length; for example, a 3,144-character
        ' profile counts as written only when 3144 comes back.
        iBuilder = New System.Text.StringBuilder(sPtr)
        iError = ctlexif.ICCProfileSetDataVBString(iBuilder.ToString, iBuilder.Length)
        If iError = sPtr.Length Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Marshaling layout with Pack 1. SizeConst makes the array marshal as an inline block of
    ''' DP_ICC_MAX_SIZE bytes, so the structure's unmanaged size equals the profile size limit.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Private Structure fixedBuf
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=DP_ICC_MAX_SIZE)> _
        Public byteArray() As Byte
    End Structure
    Dim fBuffer As fixedBuf

    '----<summary>----
    '' Returns the name of the monitor's profile
    '----</Summary>----
    Public Function iccGetMonitorProfile() As String
        ' Returns the library's name for the current screen profile. iccDefaultProfile uses it as
        ' the monitor default.
        Return ColorProfile.GetScreenProfileName()
    End Function


End Module
