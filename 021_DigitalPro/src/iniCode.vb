' Performs start-up configuration and wraps INI file access. IniInit fills the license identity,
' loads user settings, resolves the working, shoot, submission, preview, cache, template and
' profile folders into dpAppSettings, and restores dialog defaults from dynamic settings. It then
' registers the DevExpress skins, and the folder paths it assigns exist only after it has run.
' iniGet and iniKeyGet read INI values through the Win32 profile API, while iniKeySet writes or
' deletes them. They fall back to the application name as section or file.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Imports DevExpress
Imports DevExpress.Skins
Public Module iniCode
    '==========================( API DECLARATIONS )==========================

    Declare Function TextOut Lib "gdi32" Alias "TextOutA" (ByVal hdc As Integer, ByVal X As Integer, ByVal Y As Integer, ByVal lpString As String, ByVal nCount As Integer) As Integer

    Public Const sDirInfoFileName As String = "dirinfo.txt"
    Public Const sDPInfoFileName As String = "dpinfo.txt"
    Public fInvisible As frmInvisible
    Public gfRenameOnly As Boolean
    ''' <summary>
    ''' A failure in the first Try is logged and does not stop folder setup. The product name comes
    ''' from the executing assembly's version info, with DigitalPro used when it is empty. The user
    ''' name falls back to the system_info_name setting and is then saved under user_info_name, so
    ''' later runs read it directly.
    ''' </summary>
    Public Sub IniInit()
        Try
            SPLicense.AppName = FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly().Location).ProductName
            SPLicense.RegName = "DigitalPro5"
            dpLog("After setting Regname to: ", SPLicense.RegName, True)
            Dim curThread As System.Threading.Thread = System.Threading.Thread.CurrentThread
            curThread.Name = "UI"
            curThread.Priority = Threading.ThreadPriority.AboveNormal
            If SPLicense.AppName = "" Then
                SPLicense.AppName = "DigitalPro"
            End If
            Try
                dpAppSettings.LoadUserSettings()
            Catch ex As Exception
                dpEx(ex, "Failed to load user settings", False)
            End Try
            SPLicense.UserName = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Options", "user_info_name", "")
            If SPLicense.UserName = "" Then
                SPLicense.UserName = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Options", "system_info_name", "(registered user name)")
                dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Options", "user_info_name", SPLicense.UserName)
            End If
        Catch ex As Exception
            dpEx(ex, "Got error just setting Username", False)
        End Try

        Try
            ' A missing working folder ends the process with End, since every folder derived below
            ' is combined from it.
            If Not IO.Directory.Exists(dpAppSettings.sWorkingDir) Then
                MsgBox("Serious error: Working folder: " & dpAppSettings.sWorkingDir & " does not exist. Unable to continue.", MsgBoxStyle.Critical)
                End
            End If
            dpLog("After setting working directory to: ", dpAppSettings.sWorkingDir, True)
            dpImaging.SetMemoryMap(False)
            dpLog("After setting Memory Map False", "", True)

            Try
                DPDB = New clDB
                DPDB.init()
            Catch ex As Exception
                dpEx(ex, "Error creating database class", True)
            End Try
            dpLog("After creating DPDB", "", True)
            If Not IO.Directory.Exists(IO.Path.Combine(dpAppSettings.sWorkingDir, "layouts")) Then
                DevExpress.XtraEditors.XtraMessageBox.Show("No layouts found using current working directory of: " & dpAppSettings.sWorkingDir & " resetting to: " & dpAppSettings.sWorkingDir)
            End If

            dpLog("Before initializing help, working dir set to: ", dpAppSettings.sWorkingDir, True)

            Dim directory As String

            directory = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Options", "shoot_dir", "")
            ' The stored shoot folder is ignored when it is empty, missing, or the same as the
            ' working folder ignoring case; in each of those cases the shoot folder becomes
            ' working\shoots.
            If directory Is Nothing OrElse directory = "" OrElse Not IO.Directory.Exists(directory) OrElse LCase(directory) = LCase(dpAppSettings.sWorkingDir) Then
                dpAppSettings.sShootDir = IO.Path.Combine(dpAppSettings.sWorkingDir, "shoots")
            Else
                dpAppSettings.sShootDir = directory
            End If

            directory = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Options", "submission_dir", "")
            If directory = "" OrElse Not IO.Directory.Exists(directory) Then
                dpAppSettings.sSubmissionDir = IO.Path.Combine(dpAppSettings.sWorkingDir, "submissions")
            Else
                dpAppSettings.sSubmissionDir = directory
            End If

            Dim sPreview As String()

            sPreview = Configuration.ConfigurationManager.AppSettings.GetValues("image_previews")

            ' The image_previews app setting wins only when it names an existing folder; a missing
            ' key, the text DEFAULT or a missing folder fall through to the fixed install path.
            If sPreview Is Nothing OrElse sPreview(0) Is Nothing OrElse (sPreview(0) = "DEFAULT") OrElse (Not IO.Directory.Exists(sPreview(0))) Then
                If IO.Directory.Exists("c:\program files\DigitalPro\image_previews") Then
                    Dim dir1 As String
                    ' Creating and deleting a probe subfolder tests write access; if either step
                    ' throws, the preview folder falls back to working\image_previews.
                    dir1 = IO.Path.Combine("c:\program files\DigitalPro\image_previews", "TEST_FOLDER")
                    Try
                        If IO.Directory.Exists(dir1) Then IO.Directory.Delete(dir1)
                        IO.Directory.CreateDirectory(dir1)
                        IO.Directory.Delete(dir1)
                        dpAppSettings.sPreviewDir = "c:\program files\DigitalPro\image_previews"
                    Catch ex As Exception
                        dpEx(ex, "Failed to re-use DP4 Image Cache -- Probably a permission issue with your system", False)
                        dpAppSettings.sPreviewDir = IO.Path.Combine(dpAppSettings.sWorkingDir, "image_previews")
                    End Try
                Else
                    dpAppSettings.sPreviewDir = IO.Path.Combine(dpAppSettings.sWorkingDir, "image_previews")
                End If
            Else
                dpAppSettings.sPreviewDir = sPreview(0)
            End If

            ' The preview folder is created if absent, but the cache folder is only derived from
            ' it here, not created.
            If Not IO.Directory.Exists(dpAppSettings.sPreviewDir) Then
                IO.Directory.CreateDirectory(dpAppSettings.sPreviewDir)
                dpLog("Created preview folder: " & dpAppSettings.sPreviewDir, "", True)
            Else
                dpLog("Using existing preview folder: " & dpAppSettings.sPreviewDir, "", True)
            End If
            dpAppSettings.sCacheDir = IO.Path.Combine(dpAppSettings.sPreviewDir, "image_cache")

            dpAppSettings.sTemplateDir = IO.Path.Combine(dpAppSettings.sWorkingDir, "templates")
            dpAppSettings.sProfileDir = IO.Path.Combine(Application.StartupPath, "profiles")

            Dim sFontName As String =
                dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Display", "LTFontName", "Times New Roman")
            ' Val turns non-numeric text into 0, which the Font constructor rejects, so a bad size
            ' lands in the outer Catch.
            Dim iFontSize As Integer = CInt(Val(dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Display", "LTFontSize", "10")))
            dpAppSettings.LTFont = New System.Drawing.Font(sFontName, iFontSize)

            tracePrint("After setting folders")
            ' The file cabinet folder is created only when its drive root exists, and any failure
            ' there is ignored so start-up continues.
            Dim sFolder As String = dpUtil.FC.Location
            If Not IO.Directory.Exists(sFolder) Then
                Try
                    If IO.Directory.Exists(IO.Path.GetPathRoot(sFolder)) Then
                        IO.Directory.CreateDirectory(sFolder)
                    Else
                        sFolder = dpAppSettings.sWorkingDir
                    End If
                Catch ex As Exception
                End Try
            End If


            'Set other settings
            dpAppSettings.sFileCabinetMulti = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Options", "file_cabinet_multi_drives", "True")
            dpAppSettings.JPEGQuality = CInt(Val(dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Performance", "JPEGQuality", "80")))
            dpAppSettings.JPEGQualityWeb = CInt(Val(dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Performance", "JPEGQuality", "40")))


            'Set dialog last state stuff
            stFileDialog.iRenameOption = -1
            stFileDialog.iMoveCopyOption = -1
            stFileDialog.iFormat = -1


            stFileDialog.lDPI = CInt(Val(dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "DPI", "300")))
            stFileDialog.lPixels = CInt(Val(dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "Scale", "2000")))
            stFileDialog.sSubmission = ""


            stGetPhotoDialog.sDrive = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "GetPhotoDrive", "d:")
            stGetPhotoDialog.sDirectory = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "GetPhotoDirectory", "")
            ' CBool throws on text that is neither a boolean nor a number; the remaining
            ' assignments are then skipped and the outer Catch reports the error.
            stGetPhotoDialog.bDirectoryOnly = CBool(dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "GetPhotoDirectoryOnly", "False"))
            stGetPhotoDialog.bHurry = CBool(dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "InaHurry", "False"))
            stGetPhotoDialog.bParanoid = CBool(dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "Paranoid", "False"))
            stGetPhotoDialog.sShoot = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "Shoot", "False")

            tracePrint("End of IniInit")

        Catch ex As Exception
            dpEx(ex, "Error in Initialization", True)
        End Try

        Try
            Try

            Catch ex As Exception
                dpEx(ex, "didn't find skins to register", False)
            End Try
            ' Skins register even when the block above failed, because this Try is separate; the
            ' registered skin names are logged only when dpIsGALNORIA returns True.
            DevExpress.UserSkins.OfficeSkins.Register()
            DevExpress.UserSkins.BonusSkins.Register()
            If dpIsGALNORIA() Then
                For Each s As DevExpress.Skins.SkinContainer In DevExpress.Skins.SkinManager.Default.Skins
                    dpLog("Got Skin: ", s.SkinName, True)
                Next
            End If
        Catch ex As Exception
            dpEx(ex, "Unable to register Bonus Skins", False)
        End Try
    End Sub

    ''' <summary>
    ''' Section name cached across calls, taken from the application name on the first iniGet that
    ''' finds it empty.
    ''' </summary>
    Private hd As String

    ''' <summary>
    ''' Reads sKey from the section named after the application, with digitalpro3 and digitalpro4 in
    ''' any case mapped to DigitalPro. Once hd is non-empty, later changes to SPLicense.AppName no
    ''' longer change the section.
    ''' </summary>
    Public Function iniGet(ByRef sFile As String, ByRef sKey As String, ByRef sDefault As String) As String
        'Returns a value from SFILE as stored in value SKEY after default value SDEFAULT if nothing exists
        If hd = "" Then hd = SPLicense.AppName
        If LCase(hd) = "digitalpro3" Then hd = "DigitalPro"
        If LCase(hd) = "digitalpro4" Then hd = "DigitalPro"
        iniGet = iniKeyGet(sFile, hd, sKey, sDefault)
    End Function
    ''' <summary>
    ''' Reads into a 128-space buffer. GetPrivateProfileString returns the count of characters
    ''' copied, so Left keeps the value and drops the padding. Longer values come back truncated to
    ''' 127 characters, and a missing key yields sDefault.
    ''' </summary>
    Public Function iniKeyGet(ByRef sFile As String, ByRef sSection As String, ByRef sKey As String, ByRef sDefault As String) As String
        Dim s As String
        Dim ls As Integer
        Dim lr As Integer
        s = Space(128)
        ls = Len(s)
        lr = GetPrivateProfileString(sSection, sKey, sDefault, s, ls, sFile)
        iniKeyGet = Left(s, lr)
    End Function

    ''' <summary>
    ''' Returns the API result, which is nonzero on success. An empty sFile writes to a file named
    ''' after the application. A value of 0 (after trimming) or an empty value deletes the key, and
    ''' an empty key deletes the whole section. Because sSection is ByRef, a caller's variable
    ''' holding digitalpro3 is rewritten to DigitalPro.
    ''' </summary>
    Public Function iniKeySet(ByRef sFile As String, ByRef sSection As String, ByRef sKey As String, ByRef sValue As String) As Integer
        Dim lr As Integer
        Dim sFilename As String
        If sFile = "" Then sFilename = SPLicense.AppName Else sFilename = sFile

        If LCase(sSection) = "digitalpro3" Then sSection = "DigitalPro"

        If sKey <> "" Then
            If Trim(sValue) = "0" Or Len(sValue) = 0 Then
                lr = WritePrivateProfileString(sSection, sKey, vbNullString, sFilename)
            Else
                lr = WritePrivateProfileString(sSection, sKey, sValue, sFilename)
            End If
        Else
            lr = WritePrivateProfileString(sSection, vbNullString, vbNullString, sFilename)
        End If
        iniKeySet = lr
    End Function


End Module
