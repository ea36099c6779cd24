Imports DevExpress.XtraEditors

Module PSUtil
    Public Class PS
        ''' <summary>
        ''' These are values on Photoshop's JPEG quality scale. ConvertImage accepts a requested
        ''' quality only in the range 2 to DP_JPEG_MAX_SAVE_QUALITY and otherwise falls back to
        ''' DP_JPEG_DEFAULT_SAVE_QUALITY.
        ''' </summary>
        Public Const DP_JPEG_DEFAULT_SAVE_QUALITY As Integer = 10
        Public Const DP_JPEG_DEFAULT_THUMBNAIL_SAVE_QUALITY As Integer = 6
        Public Const DP_JPEG_MAX_SAVE_QUALITY As Integer = 12
        Friend Const PS_RESOURCE_ID_XMP As Int32 = 1060
        ''' <summary>
        ''' Node of the action tree built by GetActionSets. A top-level entry is an action set whose
        ''' Children are its actions, and Descriptor keeps the descriptor Photoshop returned for
        ''' that entry.
        ''' </summary>
        Friend Structure ActionData
            Dim Name As String
            Dim Children() As ActionData
            Dim Descriptor As Object
        End Structure

        ''' <summary>
        ''' Set once PSApp has created the application object. When it is True and m_PSApp is not
        ''' Nothing, the getter takes the cheaper liveness check instead of creating a new object.
        ''' </summary>
        Private Shared bPSInit As Boolean = False
        ''' <summary>
        ''' One external editor, holding a display name and an executable path. Entries are read
        ''' only through GetEditorLocation and GetEditorName, which blank both values when the path
        ''' no longer exists.
        ''' </summary>
        Public Structure Editor
            Dim Name As String
            Dim Location As String
        End Structure
        ''' <summary>
        ''' InitEditor and SetEditorName address editor slots 1 to MAX_EDITORS. An upper bound of 6
        ''' gives seven elements, so slot 0 exists but nothing here fills it, and an index above 6
        ''' throws IndexOutOfRangeException.
        ''' </summary>
        Private Shared m_Editors(6) As Editor
        Private Const MAX_EDITORS As Integer = 6
        ''' <summary>
        ''' Latched to True when Photoshop cannot be reached. From then on the PSApp getter returns
        ''' Nothing at once, and nothing in this class resets the flag, so scripting stays off until
        ''' the process restarts.
        ''' </summary>
        Private Shared bScriptingFailed As Boolean = False

        ''' <summary>
        ''' Plain holder shown in a frmPropertyEditor by RunPhotoshopAction. The two strings the
        ''' user enters there become the action name and action set passed to DoAction.
        ''' </summary>
        Public Class PSActionSettings
            Private mvar_PSActionName As String = ""
            Private mvar_PSActionSet As String = ""

            Public Property PSActionName() As String
                Get
                    Return mvar_PSActionName
                End Get
                Set(ByVal value As String)
                    mvar_PSActionName = value
                End Set
            End Property

            Public Property PSActionSet() As String
                Get
                    Return mvar_PSActionSet
                End Get
                Set(ByVal value As String)
                    mvar_PSActionSet = value
                End Set
            End Property
        End Class

        Private Shared sPSObject As String = "Photoshop.Application"

        ''' <summary>
        ''' Lazily filled cache of the action tree. When GetActionSets finds no set it returns
        ''' Nothing, so the cache stays Nothing and the next read of ActionArray queries Photoshop
        ''' again.
        ''' </summary>
        Private Shared mvar_ActionArray() As ActionData = Nothing
        Friend Shared ReadOnly Property ActionArray() As ActionData()
            Get
                If mvar_ActionArray Is Nothing Then
                    mvar_ActionArray = GetActionSets()
                End If
                Return mvar_ActionArray
            End Get
        End Property

        ''' <summary>
        ''' Returns the slot's path only while the file exists on disk, so a removed or never-set
        ''' editor reads as an empty string. An index outside 0 to 6 throws.
        ''' </summary>
        Friend Shared Function GetEditorLocation(ByVal Index As Integer) As String
            If IO.File.Exists(m_Editors(Index).Location) = False Then Return ""
            Return m_Editors(Index).Location
        End Function
        ''' <summary>
        ''' Stores the path as given; the path is checked only later, when GetEditorLocation or
        ''' GetEditorName reads it.
        ''' </summary>
        Friend Shared Sub SetEditorLocation(ByVal Index As Integer, ByVal Value As String)
            m_Editors(Index).Location = Value
        End Sub
        ''' <summary>
        ''' The test is on the location, not the name. A slot whose executable is missing reports no
        ''' name even if one was stored, so callers can treat an empty result as "no editor".
        ''' </summary>
        Friend Shared Function GetEditorName(ByVal Index As Integer) As String
            If IO.File.Exists(m_Editors(Index).Location) = False Then Return ""
            Return m_Editors(Index).Name
        End Function

        ''' <summary>
        ''' Stores the name and copies it onto the four buttons tied to slots 1 to 6: light-table
        ''' edit, raw edit, batch edit and launch. An empty name is ignored, so a blank setting
        ''' never clears a caption. Slot 0 gets the name with no caption change, and an index above
        ''' 6 throws at the assignment; the Catch logs that exception instead of raising it.
        ''' </summary>
        Friend Shared Sub SetEditorName(ByVal Index As Integer, ByVal Value As String)
            If Value = "" Then Exit Sub
            Try
                m_Editors(Index).Name = Value
                Select Case Index
                    Case 1
                        resCode.fMain.cLightTable.btnEditEditor1.Caption = Value
                        resCode.fMain.cLightTable.btnImageEditRawEditor1.Caption = Value
                        resCode.fMain.cLightTable.btnImageEditBatch1.Caption = Value
                        resCode.fMain.btnLaunchEditor1.Caption = Value

                    Case 2
                        resCode.fMain.cLightTable.btnEditEditor2.Caption = Value
                        resCode.fMain.cLightTable.btnImageEditRawEditor2.Caption = Value
                        resCode.fMain.cLightTable.btnImageEditBatch2.Caption = Value
                        resCode.fMain.btnLaunchEditor2.Caption = Value

                    Case 3
                        resCode.fMain.cLightTable.btnEditEditor3.Caption = Value
                        resCode.fMain.cLightTable.btnImageEditRawEditor3.Caption = Value
                        resCode.fMain.cLightTable.btnImageEditBatch3.Caption = Value
                        resCode.fMain.btnLaunchEditor3.Caption = Value

                    Case 4
                        resCode.fMain.cLightTable.btnEditEditor4.Caption = Value
                        resCode.fMain.cLightTable.btnImageEditRawEditor4.Caption = Value
                        resCode.fMain.cLightTable.btnImageEditBatch4.Caption = Value
                        resCode.fMain.btnLaunchEditor4.Caption = Value

                    Case 5
                        resCode.fMain.cLightTable.btnEditEditor5.Caption = Value
                        resCode.fMain.cLightTable.btnImageEditRawEditor5.Caption = Value
                        resCode.fMain.cLightTable.btnImageEditBatch5.Caption = Value
                        resCode.fMain.btnLaunchEditor5.Caption = Value

                    Case 6
                        resCode.fMain.cLightTable.btnEditEditor6.Caption = Value
                        resCode.fMain.cLightTable.btnImageEditRawEditor6.Caption = Value
                        resCode.fMain.cLightTable.btnImageEditBatch6.Caption = Value
                        resCode.fMain.btnLaunchEditor6.Caption = Value

                End Select
            Catch ex As Exception
                Call dpEx(ex, "Failed to set editor name", False)
            End Try
        End Sub

        ''' <summary>
        ''' Shared cache of the late-bound Photoshop application object. It is public, so code
        ''' outside this class can read or replace it, and the PSApp setter writes the same field.
        ''' </summary>
        Public Shared m_PSApp As Object
        Private Shared m_PSPath As String
        ''' <summary>
        ''' Finds the Photoshop executable. A cached path is reused while the file exists. Otherwise
        ''' the stored PhotoShopLocation setting is read and, when it is empty or missing, a
        ''' built-in list of install folders is probed in order, then a shorter list on the drive
        ''' the program started from. The getter returns an empty string when nothing is found,
        ''' while m_PSPath keeps the last probed path, so the search repeats on the next read.
        ''' </summary>
        Public Shared Property PSPath() As String
            Get
                If m_PSPath Is Nothing OrElse m_PSPath = "" OrElse IO.File.Exists(m_PSPath) = False Then
                    m_PSPath = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "PhotoShopLocation", "")
                    If m_PSPath = "" Then m_PSPath = "C:\program files\adobe\Adobe Photoshop CS4\Photoshop.exe"
                    If IO.File.Exists(m_PSPath) = False Then m_PSPath = "C:\program files\adobe\Adobe Photoshop CS3\Photoshop.exe"
                    If IO.File.Exists(m_PSPath) = False Then m_PSPath = "C:\program files\adobe\Adobe Photoshop CS2\Photoshop.exe"
                    If IO.File.Exists(m_PSPath) = False Then m_PSPath = "C:\program files\adobe\Photoshop CS\Photoshop.exe"
                    If IO.File.Exists(m_PSPath) = False Then m_PSPath = "C:\program files\adobe\Photoshop 7.0\Photoshop.exe"
                    If IO.File.Exists(m_PSPath) = False Then m_PSPath = "C:\program files\adobe\Photoshop 6.0\Photoshp.exe"
                    If IO.File.Exists(m_PSPath) = False Then m_PSPath = "C:\program files\adobe\Photoshop Elements 7.0\Photoshop Elements 7.0.exe"
                    If IO.File.Exists(m_PSPath) = False Then m_PSPath = "C:\program files\adobe\Photoshop Elements 6.0\Photoshop Elements 6.0.exe"
                    If IO.File.Exists(m_PSPath) = False Then m_PSPath = "C:\program files\adobe\Photoshop Elements 4.0\Photoshop Elements 4.0.exe"
                    If IO.File.Exists(m_PSPath) = False Then m_PSPath = "C:\program files\adobe\Photoshop Elements 3.0\Photoshop Elements 3.0.exe"
                    If IO.File.Exists(m_PSPath) = False Then m_PSPath = "C:\program files\adobe\Photoshop Elements 2\PhotoshpElements.exe"
                    If IO.File.Exists(m_PSPath) = False Then m_PSPath = "C:\program files\adobe\Photoshop Elements 3.0\Photoshop Elements 3.0.exe"
                    ' Second pass for machines where the install folder is not on C:. It uses the
                    ' root of Application.StartupPath, for example D:\ when the program runs from
                    ' a folder on D:.
                    If IO.File.Exists(m_PSPath) = False AndAlso IO.Path.GetPathRoot(Application.StartupPath) <> "" Then
                        Dim sDrive As String
                        sDrive = IO.Path.GetPathRoot(Application.StartupPath)
                        m_PSPath = IO.Path.Combine(sDrive, "program files\adobe\Photoshop CS\Photoshop.exe")
                        If IO.File.Exists(m_PSPath) = False Then m_PSPath = IO.Path.Combine(sDrive, "program files\adobe\Photoshop 7.0\Photoshop.exe")
                        If IO.File.Exists(m_PSPath) = False Then m_PSPath = IO.Path.Combine(sDrive, "program files\adobe\Photoshop 6.0\Photoshp.exe")
                        If IO.File.Exists(m_PSPath) = False Then m_PSPath = IO.Path.Combine(sDrive, "program files\adobe\Photoshop Elements 3.0\Photoshop Elemenets 3.0.exe")
                        If IO.File.Exists(m_PSPath) = False Then m_PSPath = IO.Path.Combine(sDrive, "program files\adobe\Photoshop Elements 2\PhotoshpElements.exe")
                    End If
                End If

                ' Existence is checked again here because every branch above can leave a path that
                ' was probed but not found.
                If IO.File.Exists(m_PSPath) = False Then
                    Return ""
                Else
                    Return m_PSPath
                End If
            End Get
            Set(ByVal Value As String)
                ' An empty assignment reloads the stored setting instead of clearing the path, and
                ' uses a built-in install path when no setting is stored. The getter still checks
                ' the result on its next read.
                If Value = "" Then
                    m_PSPath = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "PhotoShopLocation", "C:\program files\adobe\Photoshop CS\Photoshop.exe")
                Else
                    m_PSPath = Value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Loads editor slots 1 to 6 from settings. Only slot 1 has a fallback: while
        ''' EditorLocation1 still holds the "(default)" marker, the detected Photoshop path is used
        ''' and both its name and its location are written back, so later starts take the stored
        ''' branch. Slots 2 to 6 are filled only when a location was saved, and their names default
        ''' to "Editor N".
        ''' </summary>
        Friend Shared Sub InitEditor()
            Dim sPath As String
            sPath = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "EditorLocation1", "(default)")
            If sPath = "(default)" Then


                Dim sPS As String
                sPS = PSPath
                ' When no Photoshop is found, slot 1 stays empty and the marker stays in place, so
                ' detection is tried again at the next start.
                If Not (sPS Is Nothing OrElse sPS = "") Then
                    SetEditorLocation(1, sPS)
                    SetEditorName(1, IO.Path.GetFileNameWithoutExtension(sPS))
                    dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Settings", "EditorName1", IO.Path.GetFileNameWithoutExtension(sPS))
                    dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Settings", "EditorLocation1", sPS)
                End If
            Else
                SetEditorLocation(1, sPath)
                Dim sName As String
                ' The fallback name is the executable's base name, for example "Photoshop" for a
                ' path ending in Photoshop.exe. It is used when a location was saved without a
                ' name.
                sName = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "EditorName1", IO.Path.GetFileNameWithoutExtension(sPath))
                SetEditorName(1, sName)
            End If

            sPath = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "EditorLocation2", "(default)")
            If sPath <> "(default)" Then
                SetEditorLocation(2, sPath)
                Dim sName As String
                sName = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "EditorName2", "Editor 2")
                SetEditorName(2, sName)
            End If

            sPath = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "EditorLocation3", "(default)")
            If sPath <> "(default)" Then
                SetEditorLocation(3, sPath)
                Dim sName As String
                sName = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "EditorName3", "Editor 3")
                SetEditorName(3, sName)
            End If

            sPath = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "EditorLocation4", "(default)")
            If sPath <> "(default)" Then
                SetEditorLocation(4, sPath)
                Dim sName As String
                sName = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "EditorName4", "Editor 4")
                SetEditorName(4, sName)
            End If

            sPath = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "EditorLocation5", "(default)")
            If sPath <> "(default)" Then
                SetEditorLocation(5, sPath)
                Dim sName As String
                sName = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "EditorName5", "Editor 5")
                SetEditorName(5, sName)
            End If

            sPath = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "EditorLocation6", "(default)")
            If sPath <> "(default)" Then
                SetEditorLocation(6, sPath)
                Dim sName As String
                sName = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "EditorName6", "Editor 6")
                SetEditorName(6, sName)
            End If
        End Sub

        ''' <summary>
        ''' Returns the cached application object, creating it on first use. A cached object is
        ''' probed by reading Version; if that throws, one fresh object is created, and a failure at
        ''' that point latches bScriptingFailed. Callers must expect Nothing rather than an
        ''' exception whenever Photoshop cannot be reached.
        ''' </summary>
        Public Shared Property PSApp() As Object
            Get
                If bScriptingFailed Then Return Nothing

                ' The empty Then branch falls through to the liveness check below. Only a missing
                ' or never-initialized object goes to creation.
                If bPSInit AndAlso m_PSApp IsNot Nothing Then
                Else
                    Try
                        Try
                            ' If the COM class cannot be created, this path shows a message and
                            ' returns Nothing without latching bScriptingFailed. The next read
                            ' therefore tries again and shows the message again.
                            m_PSApp = New Photoshop.ApplicationClass
                        Catch ex As Exception
                            Call XtraMessageBox.Show(String.Format("Unable to find correct scriptable version of Photoshop. For batch conversion, DigitalPro supports {0}", "Photoshop CS6"))
                            Call dpEx(ex, "Failed to find Photoshop Objects", False)
                            Return Nothing

                        End Try

                        ' A freshly created object is returned without the Version probe below;
                        ' that probe runs only on later reads.
                        bPSInit = True
                        Return m_PSApp

                    Catch ex As Exception
                        ' Any other exception during creation latches bScriptingFailed, so every
                        ' later read returns Nothing at once.
                        Call dpEx(ex, "Unable to access Photoshop. It may be opened to a dialog box or not correctly installed.", False)
                        bScriptingFailed = True
                        Return Nothing
                    End Try
                End If

                Dim sCheck As String
                Try
                    ' see if it still runs okay
                    sCheck = m_PSApp.Version
                    Return m_PSApp
                Catch ex As Exception
                    Try
                        ' Replaces a cached object that no longer answers. bPSInit stays True, so
                        ' the next read probes the new object.
                        m_PSApp = New Photoshop.ApplicationClass
                        Return m_PSApp
                    Catch ex2 As Exception
                        Call dpEx(ex2, "Unable to access Photoshop. It may be opened to a dialog box or not correctly installed.", False)
                        bScriptingFailed = True
                        Return Nothing
                    End Try
                End Try

            End Get
            Set(ByVal value As Object)
                m_PSApp = value
            End Set
        End Property

        ''' <summary>
        ''' Opens one file for interactive editing. Raw files, and any setup where UseScripting is
        ''' False, launch the executable with the file. Otherwise the document is opened through the
        ''' COM object, brought to the front and rotated by iRotate. Returns -111 when reading PSApp
        ''' throws and 0 in every other case, including when the document could not be opened.
        ''' </summary>
        Public Shared Function OpenImage(ByVal FileName As String, ByVal iMode As Int16, ByVal iRotate As Int16, Optional ByVal bRaw As Boolean = False) As Integer
            Try
                If dpImaging.IsRawPath(FileName) = True OrElse UseScripting() = False Then
                    Try
                        Call dpLog("Launching Photoshop with path: ", String.Format("{0} {1}", PSPath, FileName), True)
                        ' If launching through RunImage throws, RunFile is tried with the same
                        ' file as a second way to start it.
                        Call RunImage(FileName, True)
                    Catch ex As Exception
                        Call RunFile(FileName, False, Nothing, AppWinStyle.NormalFocus)
                    End Try

                Else
                    Dim objRaw As Object
                    Dim objDoc As Object
                    Dim bAlreadyOpen As Boolean

                    Try
                        objRaw = Nothing

                        Try
                            objRaw = PSApp
                        Catch ex As Exception
                            Call dpEx(ex, "Failed to launch Photoshop Application", True)
                            Return -111
                        End Try

                        bAlreadyOpen = False
                        ' PSApp returns Nothing instead of throwing when Photoshop cannot be
                        ' scripted, so that case also falls back to launching the executable.
                        If objRaw Is Nothing Then
                            Call dpLog("Launching 2nd Photoshop with path: ", PSPath & " " & FileName, True)
                            Call RunImage(FileName, True)

                        Else
                            ' Make sure Photoshop is visible
                            objRaw.Visible = True
                            ' ActivatePS restores and brings forward the Photoshop window before
                            ' the open, so the document appears in front of this application.
                            Call ActivatePS()
                            bAlreadyOpen = True

                            Try
                                ' PSApp is read again here instead of reusing objRaw, which
                                ' repeats the getter's Version probe. An open failure is swallowed
                                ' and shows up only as the return value 0.
                                objDoc = PSApp.Open(FileName)
                            Catch ex As Exception
                                objDoc = Nothing
                            End Try

                            If objDoc Is Nothing Then
                                Return 0
                            End If
                            ' Try to homogenize the orientations of images
                            Call AutoRotate(FileName, objDoc, iRotate)
                            objRaw.Visible = True ' Photoshop may have been auto-launched twice!
                            Call ActivatePS()
                        End If
                    Catch ex As Exception
                        Call dpLog("Launching Ex Photoshop with path: ", PSPath & " " & FileName, True)
                        Call RunImage(FileName, True)
                    End Try
                End If
            Catch ex As Exception
                Call dpEx(ex, "Unable to launch Photoshop from location: " & PSPath & " with image: " & FileName, True)
            End Try

        End Function

        ''' <summary>
        ''' Decides whether images can be opened through the COM object. Paths containing
        ''' "photoshp.exe" or "element" are rejected first, so "Photoshop Elements 7.0.exe" gives
        ''' False even when the file exists. Next a missing file gives False, and only a path
        ''' containing "photoshop.exe" gives True. Each read of PSPath may re-run its install-folder
        ''' probing.
        ''' </summary>
        Friend Shared Function UseScripting() As Boolean

            If InStr(1, LCase(PSPath), "photoshp.exe") > 0 OrElse InStr(1, LCase(PSPath), "element") > 0 Then
                Return False
            End If

            If IO.File.Exists(PSPath) = False Then
                ' Not available on our computer
                Return False
            End If

            If InStr(1, LCase(PSPath), "photoshop.exe") > 0 Then
                ' This is a decent Version of Photoshop CS or higher
                Return True
            End If

            Return False
        End Function

        ''' <summary>
        ''' Opens a raw file in one of three ways. With a Photoshop whose version digit is below 8,
        ''' the file goes straight to Open. Otherwise, unless bBatch is True, the executable is
        ''' started on the file with Shell and the function returns Nothing, since the document that
        ''' opens is not tracked. Only the batch path uses action descriptors and returns the active
        ''' document.
        ''' </summary>
        Private Shared Function OpenRawImage(ByVal PSApp As Object, ByVal FilePath As String, Optional ByVal bBatch As Boolean = False) As Object
            Dim idnull As Integer
            Dim idAs As Integer
            Dim idacr7 As Integer
            Dim target As Object
            Dim raw As Object
            Dim desc As Object
            Dim id9 As Object
            Dim id173 As Object
            Dim id174 As Object

            OpenRawImage = Nothing

            idnull = PSApp.CharIDToTypeID("null")
            idAs = PSApp.CharIDToTypeID("As  ")
            idacr7 = PSApp.StringIDToTypeID("Adobe Camera Raw")

            Try

                If PSApp Is Nothing Then
                    Call dpLog("No Photoshop Object", "", True)
                    Return Nothing

                ElseIf PSVersion() < 8 Then
                    ' Older Photoshop did not accept Raw files directly
                    ' Activate window
                    Call ActivatePS()
                    Try
                        OpenRawImage = PSApp.Open(FilePath)
                    Catch exOldPS As Exception
                        OpenRawImage = Nothing
                    End Try

                    Return OpenRawImage
                End If
                raw = New Photoshop.RawFormatOpenOptionsClass
                With raw
                    .BitsPerChannel = 8
                End With

                If bBatch = False Then
                    Call ActivatePS()
                    Try
                        ' Both the executable path and the file path are wrapped in double quotes,
                        ' so a path containing spaces stays a single argument. When no executable
                        ' is known, Shell is given the file alone.
                        If PSPath <> "" Then
                            Shell(String.Format("""{0}"" ""{1}""", PSPath, FilePath), 1)
                        Else
                            Shell(FilePath, 1)
                        End If
                        Return OpenRawImage
                    Catch ex As Exception
                        ' When Shell throws, RunImage is tried; if that throws too, Shell is
                        ' called once more with the file alone. An exception from that last call
                        ' reaches the outer handler, which logs it and returns Nothing.
                        Try
                            Call RunImage(FilePath, True)
                        Catch ex2 As Exception

                            Shell(FilePath, 1)
                        End Try

                        Return Nothing
                    End Try
                End If

                desc = New Object
                target = New Object

                Call desc.putPath(idnull, FilePath)
                id9 = New Photoshop.ActionDescriptorClass
                id173 = New Photoshop.ActionDescriptorClass

                ' The result of this all-dialogs open is checked for an "As  " entry, which
                ' becomes the raw options of the second open below.
                id174 = PSApp.ExecuteAction(PSApp.CharIDToTypeID("Opn "), desc, Photoshop.PsDialogModes.psDisplayAllDialogs)
                If id174.HasKey(idAs) Then
                    id173 = id174.GetObjectValue(idAs)
                End If
                Dim doc As Object = PSApp.ActiveDocument
                ' The document left by the first request is closed unsaved before the second open,
                ' so the ActiveDocument returned afterwards comes from the second open.
                doc.Close(Photoshop.PsSaveOptions.psDoNotSaveChanges)

                Call target.putPath(idnull, FilePath)
                Call target.putObject(idAs, idacr7, id173)
                id9 = PSApp.ExecuteAction(PSApp.CharIDToTypeID("Opn "), target, Photoshop.PsDialogModes.psDisplayNoDialogs)

                ' Load document into PS
                Return PSApp.ActiveDocument

            Catch ex As Exception
                Call dpEx(ex, "Failure launching Raw image using Photoshop", True)
                Return Nothing
            End Try

        End Function

        ''' <summary>
        ''' Converts the images in Images one at a time with ConvertImage and returns how many
        ''' succeeded. When the settings ask for a sample or first image, one raw-settings
        ''' descriptor is captured up front through GetConversionSettings and reused for every
        ''' image. Each successful output goes through the Submissions helpers, is added to the zip
        ''' stream, and is appended to sFiles, with its source in sInitialFiles. Returns -1 when
        ''' Photoshop is unavailable and 0 when the user cancels.
        ''' </summary>
        Friend Shared Function ConvertImages(ByVal Images As dpImages, ByVal Conversion As Submissions.DP_Submission_Settings, ByVal ProgCallback As frmConvertRaw.ProgressCallback, ByRef sFiles As String(), ByRef sInitialFiles() As String) As Integer
            Dim tImage As clImage
            Dim bCanceled As Boolean = False
            Dim RawDLG As Object = Nothing
            Dim iCount As Integer = 0
            Dim zipOut As ICSharpCode.SharpZipLib.Zip.ZipOutputStream
            Dim sTemp As String
            Dim sPath As String
            Dim tConvert As clImage

            If ProgCallback IsNot Nothing Then ProgCallback.Invoke("Starting image conversion.", 0, bCanceled, Nothing)

            zipOut = Nothing
            Try
                ' Either the option flag or its matching RawOptions string turns on the up-front
                ' capture. "First image" opens that image's raw companion when it has one; "sample
                ' image" passes an empty path, so the open request carries no file.
                If Conversion.bUseSampleImage OrElse Conversion.RawOptions = "Use Sample Image" OrElse Conversion.bUseFirstImage OrElse Conversion.RawOptions = "Use First Image" Then
                    ' Load settings in Raw Conversion depending on sidebar options

                    If Conversion.bUseFirstImage OrElse Conversion.RawOptions = "Use First Image" Then
                        tConvert = Images.Item(0)
                        If tConvert.HasRaw(False) <> "" Then
                            sPath = tConvert.HasRaw(False)
                        Else
                            sPath = tConvert.sFullPath
                        End If

                    Else
                        sPath = ""

                    End If
                    Call ActivatePS()
                    RawDLG = GetConversionSettings(sPath)
                End If

                Dim iFile As Integer = 0
                ' The progress percentage uses iFile, which counts only successful conversions.
                ' With 4 images where the first fails, the second image still reports 0 percent.
                For Each tImage In Images

                    If tImage.IsRaw() Then
                        If ProgCallback IsNot Nothing Then ProgCallback.Invoke("Converting Raw: " & tImage.sTitle, 100 * (iFile / Images.Count), bCanceled, tImage.sFullPath)
                    Else

                        If Conversion.SubmitRaw = "RawOnly" AndAlso tImage.HasRaw(False) <> "" Then
                            If ProgCallback IsNot Nothing Then ProgCallback.Invoke("Converting Raw: " & IO.Path.GetFileName(tImage.HasRaw(False)), 100 * (iFile / Images.Count), bCanceled, tImage.sFullPath)
                        Else
                            If ProgCallback IsNot Nothing Then ProgCallback.Invoke("Converting image: " & tImage.sTitle, 100 * (iFile / Images.Count), bCanceled, tImage.sFullPath)
                        End If
                    End If

                    ' When bCanceled comes back True, the function exits at once and returns 0
                    ' even if earlier images were converted. The Finally still closes the zip
                    ' stream, and no web gallery is built.
                    If bCanceled Then
                        MsgBox("Batch Conversion Canceled by User", MsgBoxStyle.Information, "Conversion Canceled")
                        Exit Function
                    End If

                    sTemp = ConvertImage(tImage, RawDLG, Conversion)
                    ' This sentinel from ConvertImage means there is no Photoshop object, so the
                    ' whole batch stops with -1 instead of failing each remaining image.
                    If sTemp = "NO_PHOTOSHOP" Then
                        Return -1
                    End If
                    ' An empty result means this image failed and ConvertImage has already logged
                    ' it. The image is skipped and the loop continues.
                    If sTemp <> "" Then
                        iCount += 1
                        iFile = iFile + 1
                        sTemp = Submissions.CopyRawAsNeeded(Conversion, tImage, sTemp)
                        Dim tlink As clImage = Submissions.LinkConvertedImage(tImage, sTemp)
                        ' Reorder and reorganize our images
                        Call Submissions.FixConvertedImagePriority(tImage, tlink)
                        ' Add this file to the zip image list
                        Call Submissions.AddImageToZipFile(Conversion, sTemp, zipOut)

                        ' iFile is incremented before these writes, so the first output lands at
                        ' index 1 and element 0 of both arrays is never written here. After two
                        ' successes, each array has three elements.
                        ReDim Preserve sFiles(iFile)
                        ReDim Preserve sInitialFiles(iFile)
                        sFiles(iFile) = sTemp
                        sInitialFiles(iFile) = tImage.sFullPath
                    End If
                Next

            Catch ex As Exception
                Call dpEx(ex, "error converting images using Photoshop", False)
            Finally
                ' Closing in Finally completes the zip archive whether the loop finished, was
                ' cancelled or threw.
                If zipOut IsNot Nothing Then zipOut.Close()
            End Try

            ' The web gallery runs after the loop and outside the Try. It uses the full Images
            ' collection, not only the converted files.
            If Conversion.bWeb Then
                Call GenerateWebGallery(Images, Conversion, Nothing)

            End If
            Return iCount

        End Function

        ''' <summary>
        ''' Opens one image in Photoshop, then applies the conversion's action, flatten, resize,
        ''' sharpening, watermark, drop shadow and profile steps in that order. It saves the result
        ''' to the destination folder in the requested format and closes it. Returns the saved path,
        ''' an empty string on failure, or "NO_PHOTOSHOP" when no application object is available.
        ''' Ruler and type units are switched to points for the run and restored in Finally, which
        ''' also runs for the early returns inside the Try.
        ''' </summary>
        Private Shared Function ConvertImage(ByVal tImage As clImage, ByVal dRawDialog As Object, ByVal Conversion As Submissions.DP_Submission_Settings) As String
            Dim objDoc As Object
            Dim NewUnit As Object
            Dim oldDesc As Integer
            Dim newDesc As Integer
            Dim oldRA As Integer
            Dim newRA As Integer
            Dim idacr7 As Integer
            Dim sTemp As String
            Dim sFilePath As String
            Dim objDescriptor As Object
            Dim objDoc2 As Object
            Dim OptionsVal As Integer
            Dim parts As String
            Dim sourceFile As String
            Dim sharpenMoreDesc As Object
            Dim textLayer As Object
            Dim layersRef3 As Object
            Dim color As Object
            Dim bounds As Object()
            Dim boundsOffset As Object()
            Dim bgDeColor As Object
            Dim bgColor As Object
            Dim bgClass As Object
            Dim orgLayer As Object
            Dim orgApplyStylesStr As Object
            Dim jpegOpt As Object
            Dim BasicSaveOpts As Object
            Dim TiffSaveOptions As Object
            Dim PhotoshopSaveOptions As Object
            Dim targaSave As Object
            Dim JPEGSaveOptions As Object
            Dim defaultConvertOpts As Object

            If PSApp Is Nothing Then
                MsgBox("Can not find a version of Photoshop to Activate.", MsgBoxStyle.Exclamation)
                Return "NO_PHOTOSHOP"
            End If

            Dim iPSVersion As Integer

            Try
                ' The major version comes from the first character of the Version string, for
                ' example 8 from "8.0". A failure here is treated the same as having no Photoshop.
                iPSVersion = CInt(Val(Left(PSApp.Version, 1)))
            Catch ex As Exception
                Call dpEx(ex, "Unable to activate Photoshop Application Object", True)
                Return "NO_PHOTOSHOP"
            End Try

            If Conversion.Units <> "" Then
                Select Case Conversion.Units
                    Case "Pixels"
                        NewUnit = Photoshop.PsUnits.psPixels
                    Case "Inches"
                        NewUnit = Photoshop.PsUnits.psInches
                    Case "Centimeters"
                        NewUnit = Photoshop.PsUnits.psCM
                End Select
            Else
                NewUnit = Photoshop.PsUnits.psPoints

            End If

            objDescriptor = Nothing
            ' The current unit preferences are saved before the Try, so the Finally can put them
            ' back.
            oldDesc = PSApp.Preferences.TypeUnits

            oldRA = PSApp.Preferences.RulerUnits

            newDesc = PSApp.CharIDToTypeID("null")
            newRA = PSApp.CharIDToTypeID("As  ")
            idacr7 = PSApp.StringIDToTypeID("Adobe Camera Raw")

            Try
                objDescriptor = New Photoshop.ActionDescriptorClass
            Catch ex As Exception
                Call dpEx(ex, "Failed to activate Photoshop ActionDescriptor", True)
            End Try

            PSApp.Preferences.RulerUnits = Photoshop.PsUnits.psPoints
            ' must set this, since for some reason, script is changing these both to PsNone
            PSApp.Preferences.TypeUnits = Photoshop.PsTypeUnits.psTypePoints

            Try
                parts = ""
                ' When RawOnly is set and a raw companion exists, the raw file is what gets
                ' opened. The output name below still comes from the image's own path.
                If Conversion.SubmitRaw = "RawOnly" AndAlso tImage.HasRaw(False) <> "" Then
                    sFilePath = tImage.HasRaw(False)
                Else
                    sFilePath = tImage.sFullPath
                End If
                sTemp = ""
                Select Case Conversion.eFormat
                    Case Submissions.DP_Image_Format.DP_EXIF_JPEG
                        sTemp = "jpg"
                    Case Submissions.DP_Image_Format.DP_TIFF_RGB, Submissions.DP_Image_Format.DP_TIFF_RGB, Submissions.DP_Image_Format.DP_TIFF_CMYK, Submissions.DP_Image_Format.DP_TIFF_RGB_COMPRESSED
                        sTemp = "tif"
                    Case Submissions.DP_Image_Format.DP_PNG
                        sTemp = "png"
                    Case Submissions.DP_Image_Format.DP_PSD
                        sTemp = "psd"
                    Case Submissions.DP_Image_Format.DP_TGA
                        sTemp = "tga"
                End Select

                Dim fInfo As New IO.FileInfo(tImage.sFullPath)
                If fInfo Is Nothing Then Return CStr(False)
                ' The new extension follows the case of the source extension. For example,
                ' "IMG_1.JPG" converted to TIFF is saved as "IMG_1.TIF", while "img_1.jpg" gives
                ' "img_1.tif".
                If fInfo.Extension = UCase(fInfo.Extension) Then
                    sTemp = UCase(sTemp)
                End If
                parts = System.IO.Path.GetFileNameWithoutExtension(fInfo.FullName) & "." & sTemp
                sourceFile = IO.Path.Combine(Conversion.sDestinationFolder, parts)
                fInfo = Nothing

                Call objDescriptor.putPath(newDesc, sFilePath)
                ' The raw settings captured by GetConversionSettings are attached as the "As  "
                ' options of the open request. Without them, only the path is sent.
                If Not (dRawDialog Is Nothing) Then
                    Call objDescriptor.putObject(newRA, idacr7, dRawDialog)
                End If

                ' bWide is set to False, so OptionsVal is always 3. That value is passed as the
                ' dialog-mode argument of the raw open below.
                Dim bWide As Boolean = False
                If bWide Then
                    OptionsVal = 1
                Else
                    OptionsVal = 3
                End If

                ' Images that are raw or have a raw companion are opened through an Opn action
                ' carrying the descriptor, and the document is taken from ActiveDocument. Other
                ' images go through Open and are made active, so later steps that act on the
                ' active document, such as smart sharpen, reach this one.
                If tImage.IsRaw() OrElse tImage.HasRaw(False) <> "" Then
                    ' This image is a raw file
                    objDoc = PSApp.ExecuteAction(PSApp.CharIDToTypeID("Opn "), objDescriptor, OptionsVal)
                    Try
                        objDoc2 = PSApp.ActiveDocument
                    Catch ex As Exception
                        Call dpEx(ex, "Photoshop was unable to open the Raw file.", False)
                        objDoc2 = Nothing
                        Return ""
                    End Try
                Else
                    objDoc2 = PSApp.Open(tImage.sFullPath)
                    PSApp.ActiveDocument = objDoc2
                End If

                Call SetDocumentInfo(objDoc2, tImage)

                ' Call the PS Action
                If Conversion.bDoPhotoshopAction AndAlso Conversion.PSRunAction IsNot Nothing _
                 AndAlso Conversion.PSRunActionSet IsNot Nothing AndAlso Conversion.PSRunActionSet <> "" _
                 AndAlso Conversion.PSRunAction <> "" Then
                    ' The action runs only when the flag is set and both names are non-empty. A
                    ' failing action is logged, and the conversion continues with the document as
                    ' it stands.
                    Try
                        PSApp.DoAction(Conversion.PSRunAction, Conversion.PSRunActionSet)
                    Catch ex As Exception
                        Call dpEx(ex, "Failed to run Photoshop action: " & Conversion.PSRunAction & ", from set: " & Conversion.PSRunActionSet, True)

                    End Try
                End If


                ' Do we want to flatten the image?
                Try
                    ' Flattening merges any layers, including ones the action added, into one
                    ' before resizing, sharpening and saving. A failure is logged and the later
                    ' steps still run.
                    objDoc2.Flatten()
                Catch ex As Exception
                    Call dpEx(ex, "Failed to flatten image in Photoshop: " & tImage.sFullPath, True)

                End Try

                ' Resizing needs the resize flag plus at least one positive bound or DPI. FitImage
                ' works in pixels here, so its inch and centimeter limits do not apply.
                If Conversion.bResize AndAlso (Conversion.MaxHeight > 0 OrElse Conversion.MaxWidth > 0 OrElse Conversion.lDPI > 0) Then
                    Call FitImage(objDoc2, Conversion.MaxWidth, Conversion.MaxHeight, Photoshop.PsUnits.psPixels, Conversion.lDPI)
                End If

                ' A positive unsharp amount takes precedence; adaptive sharpening runs only when
                ' no amount is set. The mask is applied to Layers(1), which after a successful
                ' flatten is the single image layer.
                If Conversion.lSharpenAmount > 0 Then
                    ' Apply unsharp mask
                    Try
                        If objDoc2.ArtLayers.Count > 0 Then
                            sharpenMoreDesc = objDoc2.Layers(1)
                            sharpenMoreDesc.ApplyUnSharpMask(Conversion.lSharpenAmount, Conversion.fSharpenRadius, Conversion.lSharpenThreshhold)
                        Else
                            Call MsgBox("No Art Layer Found in Image File. Can not sharpen. File: " & tImage.sFullPath, MsgBoxStyle.Information, "Document Issue")

                        End If
                    Catch ex As Exception
                        Call dpEx(ex, "Failed to sharpen image: " & tImage.sFullPath, True)
                    End Try
                ElseIf Conversion.bSharpenAdaptive Then
                    ' Try to do smart sharpen
                    Try
                        ' set Amount and Radius
                        Dim amountValue As Double = 100.0
                        Dim radiusValue As Double = 1.0
                        ' set Amount, Width and Radius of the shadows
                        Dim shadowAmount As Double = 0.0
                        Dim shadowWidth As Double = 0.5
                        Dim shadowRadius As Integer = 1
                        ' set Amount, Width and Radius of the highlights
                        Dim highlightAmount As Double = 0.0
                        Dim highlightWidth As Double = 0.5
                        Dim highlightRadius As Integer = 1

                        Dim idsmartSharpen As Integer
                        Dim idAmnt As Integer
                        Dim idprocessingEventBased As Integer
                        Dim idMk As Object

                        ' Builds the smart sharpen request as one descriptor with nested shadow
                        ' and highlight descriptors. It uses the constant values above rather than
                        ' any from Conversion, and runs with no dialogs on the active document.
                        idsmartSharpen = PSApp.StringIDToTypeID("smartSharpen")
                        idAmnt = PSApp.CharIDToTypeID("Amnt")
                        idprocessingEventBased = PSApp.CharIDToTypeID("#Prc")

                        idMk = New Photoshop.ActionDescriptorClass

                        Call idMk.putUnitDouble(idAmnt, idprocessingEventBased, amountValue)

                        ' set Radius
                        Dim idRds As Integer = PSApp.CharIDToTypeID("Rds ")
                        Dim idPxl As Integer = PSApp.CharIDToTypeID("#Pxl")

                        Call idMk.putUnitDouble(idRds, idPxl, radiusValue)

                        ' set Threshold
                        Dim idThsh As Integer = PSApp.CharIDToTypeID("Thsh")
                        Call idMk.putInteger(idThsh, 0)

                        ' set Angle
                        Dim idAngl As Integer = PSApp.CharIDToTypeID("Angl")
                        Call idMk.putInteger(idAngl, 0)

                        ' set More Accurate
                        Dim idMrAc As Integer = PSApp.StringIDToTypeID("moreAccurate")
                        Call idMk.putBoolean(idMrAc, True)

                        ' set Blur (Lens Blur)
                        Dim idblur As Integer = PSApp.CharIDToTypeID("blur")
                        Dim idblurType As Integer = PSApp.StringIDToTypeID("blurType")
                        Dim idlensBlur As Integer = PSApp.StringIDToTypeID("lensBlur")

                        Call idMk.putEnumerated(idblur, idblurType, idlensBlur)

                        ' set Preset: Default
                        Dim idPrst As Integer = PSApp.StringIDToTypeID("preset")
                        Call idMk.putString(idPrst, "Default")

                        ' create Shadows
                        Dim idsdwM As Integer = PSApp.CharIDToTypeID("sdwM")
                        Dim idMk2 As Object = New Photoshop.ActionDescriptorClass

                        ' set Amount
                        Dim idAmnt2 As Integer = PSApp.CharIDToTypeID("Amnt")
                        Dim idprocessingEventBased2 As Integer = PSApp.CharIDToTypeID("#Prc")

                        Call idMk2.putUnitDouble(idAmnt2, idprocessingEventBased2, shadowAmount)

                        ' set Width
                        Dim idRds2 As Integer = PSApp.CharIDToTypeID("Wdth")
                        Dim idPxl2 As Integer = PSApp.CharIDToTypeID("#Prc")

                        Call idMk2.putUnitDouble(idRds2, idPxl2, shadowWidth)

                        ' set Radius
                        Dim idThsh2 As Integer = PSApp.CharIDToTypeID("Rds ")
                        Call idMk2.putInteger(idThsh2, shadowRadius)

                        Dim idMrAc2 As Integer = PSApp.StringIDToTypeID("adaptCorrectTones")
                        Call idMk.putObject(idsdwM, idMrAc2, idMk2)

                        ' create Highlights
                        Dim idhglM As Integer = PSApp.CharIDToTypeID("hglM")
                        Dim idMk3 As Object = New Photoshop.ActionDescriptorClass

                        ' set Amount
                        Dim idAmnt3 As Integer = PSApp.CharIDToTypeID("Amnt")
                        Dim idprocessingEventBased3 As Integer = PSApp.CharIDToTypeID("#Prc")

                        Call idMk3.putUnitDouble(idAmnt3, idprocessingEventBased3, highlightAmount)

                        ' set Width
                        Dim idRds3 As Integer = PSApp.CharIDToTypeID("Wdth")
                        Dim idPxl3 As Integer = PSApp.CharIDToTypeID("#Prc")

                        Call idMk3.putUnitDouble(idRds3, idPxl3, highlightWidth)

                        ' set Radius
                        Dim idThsh3 As Integer = PSApp.CharIDToTypeID("Rds ")
                        Call idMk3.putInteger(idThsh3, highlightRadius)

                        Dim idMrAc3 As Integer = PSApp.StringIDToTypeID("adaptCorrectTones")

                        Call idMk.putObject(idhglM, idMrAc3, idMk3)

                        Call PSApp.ExecuteAction(idsmartSharpen, idMk, Photoshop.PsDialogModes.psDisplayNoDialogs)

                    Catch ex As Exception
                        Call dpEx(ex, "Failed to apply smart sharpen", False)
                    End Try
                End If

                ' A watermark is added as a text layer sized from the document height and coloured
                ' from fontColor, then placed toward the lower right. It is rasterized and
                ' flattened into the image, so the saved file carries it in any output format.
                If Conversion.sWatermark <> "" Then
                    layersRef3 = objDoc2.ArtLayers.Add
                    layersRef3.Kind = Photoshop.PsLayerKind.psTextLayer

                    textLayer = layersRef3.TextItem
                    Try
                        If Not Conversion.fontWatermark Is Nothing Then
                            textLayer.Font = Conversion.fontWatermark.Name
                            ' A chosen font scales relative to 8 points on the size used without
                            ' one: a 12-point font on a height of 3000 gives 12 / 8 * 100 = 150.
                            textLayer.Size = Conversion.fontWatermark.Size / 8 * CDbl(CLng(objDoc2.Height) \ 30)

                        Else
                            textLayer.Size = CDbl(CLng(objDoc2.Height) \ 30)

                        End If
                    Catch ex As Exception
                        Call dpEx(ex, "Failed to set font info", False)
                    End Try

                    color = New Photoshop.RGBColorClass
                    color.Red = Conversion.fontColor.R
                    color.Green = Conversion.fontColor.G
                    color.Blue = Conversion.fontColor.B
                    textLayer.Color.RGB = color

                    textLayer.NoBreak = True
                    textLayer.TextComposer = Photoshop.PsTextComposer.psAdobeSingleLine
                    textLayer.Contents = Conversion.sWatermark
                    textLayer.Justification = Photoshop.PsJustification.psLeftJustified
                    textLayer.Kind = Photoshop.PsTextType.psParagraphText

                    textLayer.Justification = Photoshop.PsJustification.psLeftJustified
                    bounds = New Object(2) {}
                    bounds(0) = textLayer.Width
                    bounds(1) = textLayer.Height
                    ' The text position is 90 percent of each document dimension minus the text's
                    ' width or height. A 3000 by 2000 document with text 400 by 100 gives a
                    ' position of 2300, 1700.
                    boundsOffset = New Object(1) {CDbl(objDoc2.Width * 0.9 - CDbl(bounds(0))), CDbl(objDoc2.Height * 0.9 - CDbl(bounds(1)))}
                    textLayer.Position = boundsOffset

                    Call layersRef3.Rasterize(Photoshop.PsRasterizeType.psEntireLayer)
                    Call objDoc2.Flatten()

                End If

                ' The drop shadow is made by duplicating the first layer and applying the "Basic
                ' Drop Shadow" style to the copy. The canvas then grows by 72 in each direction
                ' around the centre, in the current ruler units (points here), and is flattened:
                ' 3000 by 2000 becomes 3072 by 2072. idnewHeight holds the width plus 72 and is
                ' passed as the width argument.
                If Conversion.AddDropShadow Then
                    Try
                        bgDeColor = New Photoshop.SolidColorClass
                        ' The current background colour is kept so it can be restored below. While
                        ' the canvas is extended, the background is set to white, so the added
                        ' border is white.
                        bgDeColor = PSApp.BackgroundColor

                        bgColor = New Photoshop.RGBColorClass
                        bgClass = New Photoshop.SolidColorClass
                        orgLayer = objDoc2.ArtLayers(1)
                        Dim idnewHeight As Double = objDoc2.Width + 72
                        Dim idnowWidth As Double = objDoc2.Height + 72
                        bgColor.Red = 255
                        bgColor.Blue = 255
                        bgColor.Green = 255

                        bgClass.RGB = bgColor
                        PSApp.BackgroundColor = bgClass
                        orgApplyStylesStr = orgLayer.Duplicate()
                        orgApplyStylesStr.ApplyStyle("Basic Drop Shadow")

                        objDoc2.ResizeCanvas(idnewHeight, idnowWidth, Photoshop.PsAnchorPosition.psMiddleCenter)
                        objDoc2.Flatten()


                        PSApp.BackgroundColor = bgDeColor
                    Catch ex As Exception
                        Call dpEx(ex, "Failed to add drop shadow.", False)
                    End Try
                End If

                ' Convert to sRGB here, if needed
                If Conversion.sConvertToProfile = "sRGB" Then

                    ' Only the exact string "sRGB" triggers conversion. The target is the profile
                    ' named by dpAppSettings.sICC_WEB, with relative colorimetric intent.
                    Try
                        Dim ICCRendering As Integer = 1
                        objDoc2.ConvertProfile(dpAppSettings.sICC_WEB, Photoshop.PsIntent.psRelativeColorimetric, True, False)

                    Catch ex As Exception
                        Call dpEx(ex, "Error converting document to sRGB using Photoshop", False)

                    End Try

                End If
                ' The destination folder is created when DirectoryPathOkay rejects it, so the
                ' first image of a batch can create the folder.
                If Not objDoc2 Is Nothing Then
                    If DigitalPro.dpUtil.Files.DirectoryPathOkay(IO.Path.GetDirectoryName(sourceFile)) = False Then
                        Call IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(sourceFile))
                    End If
                    Select Case Conversion.eFormat
                        Case Submissions.DP_Image_Format.DP_EXIF_JPEG
                            jpegOpt = New Photoshop.JPEGSaveOptionsClass
                            BasicSaveOpts = New Photoshop.BitmapConversionOptionsClass


                            jpegOpt.FormatOptions = Photoshop.PsFormatOptionsType.psStandardBaseline
                            jpegOpt.EmbedColorProfile = True
                            ' Only 2 to 12 pass through: a request of 8 saves at 8, while 0, 1 or
                            ' 13 fall back to 10.
                            If Conversion.JPEGQuality > 1 AndAlso Conversion.JPEGQuality <= DP_JPEG_MAX_SAVE_QUALITY Then
                                jpegOpt.Quality = Conversion.JPEGQuality
                            Else
                                jpegOpt.Quality = DP_JPEG_DEFAULT_SAVE_QUALITY
                            End If

                            ' JPEG has no 16-bit form, so the document is converted to RGB and
                            ' reduced to 8 bits per channel before the save.
                            If objDoc2.Mode <> Photoshop.PsDocumentMode.psRGB Then
                                Call objDoc2.ChangeMode(Photoshop.PsChangeMode.psConvertToRGB, BasicSaveOpts)
                            End If
                            If objDoc2.BitsPerChannel <> Photoshop.PsBitsPerChannelType.psEightBits Then
                                objDoc2.BitsPerChannel = Photoshop.PsBitsPerChannelType.psEightBits
                            End If

                            Call objDoc2.SaveAs(sourceFile, jpegOpt)


                        ' TIFF output is written without layers. The uncompressed RGB format saves
                        ' with no compression, and the compressed format uses LZW.
                        Case Submissions.DP_Image_Format.DP_TIFF_RGB_COMPRESSED, Submissions.DP_Image_Format.DP_TIFF_RGB
                            TiffSaveOptions = New Photoshop.TiffSaveOptionsClass
                            TiffSaveOptions.EmbedColorProfile = True
                            TiffSaveOptions.Layers = False
                            If Conversion.eFormat = Submissions.DP_Image_Format.DP_TIFF_RGB Then
                                ' RGB, uncompressed
                                TiffSaveOptions.ImageCompression = Photoshop.PsTiffEncodingType.psNoTIFFCompression
                            Else
                                ' LZW compression
                                TiffSaveOptions.ImageCompression = Photoshop.PsTiffEncodingType.psTiffLZW
                            End If
                            Call objDoc2.SaveAs(sourceFile, TiffSaveOptions)

                        ' PSD keeps layers. After the earlier flattening, that normally means a
                        ' single image layer.
                        Case Submissions.DP_Image_Format.DP_PSD
                            PhotoshopSaveOptions = New Photoshop.PhotoshopSaveOptionsClass
                            PhotoshopSaveOptions.EmbedColorProfile = True
                            PhotoshopSaveOptions.Layers = True
                            Call objDoc2.SaveAs(sourceFile, PhotoshopSaveOptions)

                        Case Submissions.DP_Image_Format.DP_TGA
                            targaSave = New Photoshop.TargaSaveOptionsClass

                            If objDoc2.BitsPerChannel <> Photoshop.PsBitsPerChannelType.psEightBits Then
                                objDoc2.BitsPerChannel = Photoshop.PsBitsPerChannelType.psEightBits
                            End If

                            Call objDoc2.SaveAs(sourceFile, targaSave)

                        Case Else

                            JPEGSaveOptions = New Photoshop.JPEGSaveOptionsClass
                            defaultConvertOpts = New Photoshop.BitmapConversionOptionsClass


                            JPEGSaveOptions.FormatOptions = Photoshop.PsFormatOptionsType.psStandardBaseline
                            JPEGSaveOptions.EmbedColorProfile = True
                            If Conversion.JPEGQuality > 1 AndAlso Conversion.JPEGQuality <= DP_JPEG_MAX_SAVE_QUALITY Then
                                JPEGSaveOptions.Quality = Conversion.JPEGQuality
                            Else
                                JPEGSaveOptions.Quality = DP_JPEG_DEFAULT_SAVE_QUALITY
                            End If

                            If objDoc2.Mode <> Photoshop.PsDocumentMode.psRGB Then
                                Call objDoc2.ChangeMode(Photoshop.PsChangeMode.psConvertToRGB, defaultConvertOpts)
                            End If
                            If objDoc2.BitsPerChannel <> Photoshop.PsBitsPerChannelType.psEightBits Then
                                objDoc2.BitsPerChannel = Photoshop.PsBitsPerChannelType.psEightBits
                            End If

                            Call objDoc2.SaveAs(sourceFile, JPEGSaveOptions)

                    End Select

                    ' The document is closed unsaved because SaveAs has already written the
                    ' output. Closing it keeps open documents from piling up in Photoshop during a
                    ' batch.
                    Call objDoc2.Close(Photoshop.PsSaveOptions.psDoNotSaveChanges)

                End If

                Return sourceFile


            Catch ex As Exception
                Call dpEx(ex, String.Format("Failure in converting image: {0}", tImage.sFullPath), True)
                Return ""
            Finally
                ' Restoring in Finally puts the user's units back even when a step threw or an
                ' early Return left the Try.
                PSApp.Preferences.RulerUnits = oldRA
                PSApp.Preferences.TypeUnits = oldDesc

            End Try

        End Function

        ''' <summary>
        ''' Copies the IPTC urgency onto the Photoshop document's info. Val turns "3" into 3 and an
        ''' empty or non-numeric value into 0. A failure is logged and the conversion continues.
        ''' </summary>
        Friend Shared Sub SetDocumentInfo(ByVal curDoc As Object, ByVal timage As clImage)
            Try
                ' Try to set the document info to the new raw file
                curDoc.Info.Urgency = Val(timage.Meta.IPTC.Urgency)

            Catch ex As Exception
                Call dpEx(ex, String.Format("Failed to set Photoshop Metadata for: {0}", timage.sFullPath), False)
            End Try

        End Sub

        ''' <summary>
        ''' Walks Photoshop's action sets by 1-based set index, reading each set's name and action
        ''' count. For sets with actions, it reads the actions through GetActionInfo. Go is always
        ''' True, so the loop ends only when ExecuteActionGet throws for an index past the last set;
        ''' if the first request already throws, Nothing is returned.
        ''' </summary>
        Private Shared Function GetActionSets() As ActionData()
            Dim actionSet As ActionData()
            Dim Ref As Object
            Dim idNm As Integer
            Dim actionCounter As Integer
            Dim idNmbC As Integer
            Dim desc7 As Object
            Dim index As Integer
            Dim numChildren As Integer
            Dim a7 As ActionData
            Dim Go As Boolean

            actionCounter = PSApp.CharIDToTypeID("ASet")
            idNm = PSApp.CharIDToTypeID("Nm  ")
            idNmbC = PSApp.CharIDToTypeID("NmbC")

            index = 1

            Do
                desc7 = New Photoshop.ActionDescriptorClass

                Ref = New Photoshop.ActionReferenceClass

                Ref.putIndex(actionCounter, index)

                Try
                    desc7 = PSApp.ExecuteActionGet(Ref)
                Catch ex As Exception
                    Exit Do
                End Try

                a7 = New ActionData
                ' Set actionset name
                a7.Descriptor = desc7
                If desc7.HasKey(idNm) Then
                    a7.Name = desc7.GetString(idNm)
                End If

                numChildren = 0
                If desc7.HasKey(idNmbC) Then
                    numChildren = desc7.GetInteger(idNmbC)
                    If numChildren > 0 Then
                        a7.Children = GetActionInfo(index, numChildren)
                    End If
                End If

                ' Photoshop numbers sets from 1 while the array starts at 0, so set 3 lands in
                ' element 2. The array grows by one element per set.
                ReDim Preserve actionSet(index - 1)
                actionSet(index - 1) = a7
                index = index + 1
                Go = True

            Loop Until Go = False

            Return actionSet
        End Function

        ''' <summary>
        ''' Reads the actions of the set at setCounter; the reference names the action index inside
        ''' the set index. Reading stops at the first failing request, so the result holds the
        ''' actions read so far, or Nothing when the first request fails. An action without a name
        ''' key is listed as "unknown".
        ''' </summary>
        Private Shared Function GetActionInfo(ByVal setCounter As Integer, ByVal numChildren As Integer) As ActionData()
            Dim id32 As Integer
            Dim id33 As Integer
            Dim id34 As Integer
            Dim ref As Object
            Dim desc5 As Object
            Dim index As Integer
            Dim a5() As ActionData

            id32 = PSApp.CharIDToTypeID("Nm  ")
            id33 = PSApp.CharIDToTypeID("Actn")
            id34 = PSApp.CharIDToTypeID("ASet")

            For index = 1 To numChildren
                ref = New Photoshop.ActionReferenceClass
                desc5 = New Photoshop.ActionDescriptorClass
                ref.putIndex(id33, index)                   ' index is my child counter
                ref.putIndex(id34, setCounter)
                Try
                    desc5 = PSApp.ExecuteActionGet(ref)
                    ' The element is added before the Nothing test, so a Nothing descriptor leaves
                    ' an entry with no name and no descriptor.
                    ReDim Preserve a5(index - 1)
                    If Not (desc5 Is Nothing) Then
                        a5(index - 1).Descriptor = desc5
                        If desc5.HasKey(id32) Then
                            a5(index - 1).Name = desc5.GetString(id32)
                        Else
                            a5(index - 1).Name = "unknown"
                        End If
                    End If
                Catch ex As Exception
                    Exit For
                End Try
            Next

            Return a5
        End Function


        ''' <summary>
        ''' Opens the given file with every dialog shown so the user can choose raw options, and
        ''' returns the "As  " descriptor holding those choices. When FilePath is empty, the open
        ''' request carries no path. If the result has no such entry, the freshly made empty
        ''' descriptor is returned, so the result is Nothing only when GetObjectValue yields
        ''' Nothing. The opened document is then closed unsaved; if no document is active, that call
        ''' throws and the exception reaches the caller.
        ''' </summary>
        Private Shared Function GetConversionSettings(Optional ByVal FilePath As String = "") As Object
            Dim id As Object = New Photoshop.ActionDescriptorClass
            Dim idnull As Integer
            Dim idAs As Integer
            Dim idacr7 As Integer
            Dim desc3 As Object = Nothing
            Dim actionDescriptor As Object = New Photoshop.ActionDescriptorClass
            Dim hasIt As Boolean
            Dim objDoc As Object

            idnull = PSApp.CharIDToTypeID("null")
            idAs = PSApp.CharIDToTypeID("As  ")
            idacr7 = PSApp.StringIDToTypeID("Adobe Camera Raw")


            If Not (FilePath = "") Then
                ' Setup first image as base Raw conversion

                Call id.putPath(idnull, FilePath)

            End If

            Try
                ' create Camera RAW dialog
                desc3 = PSApp.ExecuteAction(PSApp.CharIDToTypeID("Opn "), id, Photoshop.PsDialogModes.psDisplayAllDialogs)
            Catch ex As Exception
                Call dpEx(ex, "Failed getting sample image settings", True)

            End Try

            ' access to Camera RAW dialog
            hasIt = If(Not desc3 Is Nothing AndAlso desc3.HasKey(idAs), True, False)
            If hasIt Then actionDescriptor = desc3.GetObjectValue(idAs)

            ' close image
            objDoc = PSApp.ActiveDocument
            objDoc.Close(Photoshop.PsSaveOptions.psDoNotSaveChanges)

            If Not (actionDescriptor Is Nothing) Then
                Return actionDescriptor
            Else
                Return Nothing
            End If
        End Function

        ''' <summary>
        ''' Resizes a document to fit MaxWidth by MaxHeight in DocUnits at DocDPI, switching the
        ''' ruler units for the call and restoring them in Finally. Inch bounds above 100, or
        ''' centimeter bounds above 250, make it return without changes. When either bound is 0,
        ''' fitSize yields a zero dimension, and only the resolution is changed, with no resampling.
        ''' </summary>
        Private Shared Sub FitImage(ByVal oDoc As Object, ByVal MaxWidth As Integer, ByVal MaxHeight As Integer, ByVal DocUnits As Object, ByVal DocDPI As Integer)
            Const PS_RESAMPLE_NONE As Integer = 4
            Dim iOldUnits As Integer
            Dim iResampleType As Integer

            iOldUnits = PSApp.Preferences.RulerUnits
            iResampleType = PS_RESAMPLE_NONE

            If DocUnits = Photoshop.PsUnits.psInches AndAlso Not (MaxWidth <= 100 AndAlso MaxHeight <= 100) Then
                Exit Sub
            ElseIf DocUnits = Photoshop.PsUnits.psCM AndAlso Not (MaxWidth <= 250 AndAlso MaxHeight <= 250) Then
                Exit Sub
            End If

            Try
                PSApp.Preferences.RulerUnits = DocUnits
                Dim msize As System.Drawing.Size = fitSize(oDoc.Width, oDoc.Height, MaxWidth, MaxHeight)
                If msize.Width > 0 AndAlso msize.Height > 0 Then
                    Call oDoc.ResizeImage(msize.Width, msize.Height, DocDPI, iResampleType)
                Else
                    ' Only resize the DPI of the image
                    Call oDoc.ResizeImage(Nothing, Nothing, DocDPI, Photoshop.PsResampleMethod.psNoResampling)

                End If

            Catch ex As Exception
                Call dpEx(ex, "Failed to resize image in Photoshop", True)

            Finally
                ' Leave rulers the way we found them
                PSApp.Preferences.RulerUnits = iOldUnits
            End Try
        End Sub

        ''' <summary>
        ''' Scales iWidth by iHeight to fit inside iMaxW by iMaxH, keeping the aspect ratio. The
        ''' image is height-bound when its height-to-width ratio is larger than the box's; the scale
        ''' then comes from the heights, otherwise from the widths. For 4000 by 3000 into 1000 by
        ''' 1000, 0.75 is not above 1, so the scale is 1000 / 4000 and the result is 1000 by 750.
        ''' Smaller images are scaled up: 500 by 500 into 1000 by 1000 gives 1000 by 1000.
        ''' </summary>
        Friend Shared Function fitSize(ByVal iWidth As Integer, ByVal iHeight As Integer, ByVal iMaxW As Integer, ByVal iMaxH As Integer) As Size
            Dim bVertical As Boolean
            Dim dScale As Double

            If iHeight / iWidth > iMaxH / iMaxW Then
                bVertical = True
            Else
                bVertical = False
            End If
            If bVertical Then
                dScale = iMaxH / iHeight
            Else
                dScale = iMaxW / iWidth
            End If

            Return New Size(CInt(iWidth * dScale), CInt(iHeight * dScale))
        End Function

        ''' <summary>
        ''' Finds the top-level window by class and title. A zero handle means none was found, and
        ''' nothing happens. The window is restored before being brought forward, so a minimized
        ''' window becomes visible.
        ''' </summary>
        Private Shared Sub ActivatePS()
            Dim hWnd As Integer

            Try
                hWnd = winCode.FindWindow("Photoshop", "Adobe Photoshop")

                If hWnd <> 0 Then
                    Call winCode.ShowWindow(hWnd, winCode.SW_RESTORE)
                    Call winCode.SetForeGroundWindow(hWnd)
                End If
            Catch ex As Exception
                Call dpEx(ex, "Failed to activate Photoshop", False)
            End Try

        End Sub

        ''' <summary>
        ''' Turns the canvas by the negative of iRotate, so 90 gives -90. With a version digit of 7,
        ''' the call is made even for 0; with a higher digit, only a nonzero angle rotates. Lower
        ''' digits never rotate, including the 0 returned when the version cannot be read.
        ''' </summary>
        Private Shared Sub AutoRotate(ByVal FileName As String, ByVal docRef As Object, ByVal iRotate As Integer)
            If PSVersion() = 7 OrElse (PSVersion() > 7 AndAlso iRotate <> 0) Then
                Call docRef.RotateCanvas(-1 * iRotate)

            End If
        End Sub

        ''' <summary>
        ''' Returns the numeric value of the first character of the application's version string.
        ''' When PSApp or Version cannot be read, it logs the error and returns 0. Callers compare
        ''' the result against 7 and 8.
        ''' </summary>
        Private Shared Function PSVersion() As Integer
            Try
                Return CInt(Val(Left(PSApp.version, 1)))
            Catch ex As Exception
                Call dpEx(ex, "Failed to get Photoshop Version number.", True)
                Return 0
            End Try
        End Function

        Private Shared mvar_ScriptFolder As String
        ''' <summary>
        ''' Folder where the script picker opens. A cached folder is kept while it passes
        ''' DirectoryPathOkay. Otherwise the Presets\Scripts folder under the application's path is
        ''' tried, then the built-in install folders, and finally the per-user application data
        ''' folder. PSApp.Path is read on every call, even when the cached folder is used.
        ''' </summary>
        Private Shared Property ScriptFolder() As String
            Get
                Dim sPath As String
                Dim sTest As String
                sPath = PSApp.Path
                If mvar_ScriptFolder Is Nothing OrElse mvar_ScriptFolder = "" OrElse DigitalPro.dpUtil.Files.DirectoryPathOkay(mvar_ScriptFolder) = False Then
                    sTest = IO.Path.Combine(sPath, "Presets\Scripts")
                    If DigitalPro.dpUtil.Files.DirectoryPathOkay(sTest) Then
                        mvar_ScriptFolder = sTest

                    ElseIf IO.Directory.Exists("c:\Program Files\Adobe\Adobe Photoshop CS3\Presets\Scripts") Then
                        mvar_ScriptFolder = "c:\Program Files\Adobe\Adobe Photoshop CS3\Presets\Scripts"

                    ElseIf IO.Directory.Exists("c:\Program Files\Adobe\Adobe Photoshop CS2\Presets\Scripts") Then
                        mvar_ScriptFolder = "c:\Program Files\Adobe\Adobe Photoshop CS2\Presets\Scripts"

                    ElseIf IO.Directory.Exists("c:\Program Files\Adobe\Adobe Photoshop CS\Presets\Scripts") Then
                        mvar_ScriptFolder = "c:\Program Files\Adobe\Adobe Photoshop CS\Presets\Scripts"

                    Else
                        mvar_ScriptFolder = Application.LocalUserAppDataPath
                    End If
                End If
                Return mvar_ScriptFolder
            End Get
            Set(ByVal value As String)
                mvar_ScriptFolder = value

            End Set
        End Property

        ''' <summary>
        ''' Uses the selected images, or every image in the main view when none is selected. The
        ''' gallery is built without conversion settings or preset options.
        ''' </summary>
        Friend Shared Sub CreateWebGallery(ByVal ImageCollection As clImgView)
            Dim Images As New DP.dpImages
            ImageCollection.GetSelected(Images, False)
            If Images.Count <= 0 Then resCode.fMain.pubImages.GetAll(Images, True)
            GenerateWebGallery(Images, Nothing, Nothing)
        End Sub
        ''' <summary>
        ''' Builds default gallery options, lets the user edit them in a property editor, asks for
        ''' an output folder and calls MakePhotoGallery. Photoshop receives only the folder of the
        ''' first image as its source, not the list of files. Cancelling the folder choice sends
        ''' output to the per-user application data folder. An empty image list fails at sFiles(0),
        ''' and the Catch around the gallery block logs it.
        ''' </summary>
        Friend Shared Sub GenerateWebGallery(ByVal Images As dpImages, ByVal Conversion As Submissions.DP_Submission_Settings, ByVal WebOptions As frmWebGallery.WebGalleryOptions)
            Dim objDoc As Object

            Try
                Dim objApp As Object
                objApp = Nothing
                Try
                    objApp = PSApp
                Catch ex As Exception
                    Call dpEx(ex, "Failed to launch Photoshop Application", True)
                End Try
                Dim bCanceled As Boolean = False
                Dim sFiles(Images.Count - 1) As Object
                Dim iFile As Integer = 0
                For Each tImage As clImage In Images
                    sFiles(iFile) = tImage.sFullPath
                    iFile += 1
                Next
                Try
                    Dim GalleryDLG As Object
                    GalleryDLG = New Photoshop.GalleryOptionsClass
                    Dim dstFolder As Object = IO.Path.GetDirectoryName(sFiles(0))
                    With GalleryDLG
                        .EmailAddress = "dpuser@domain.example"

                        .ImagesOptions = New Photoshop.GalleryImagesOptionsClass
                        With .ImagesOptions
                            .Border = 3
                            .Caption = True
                            .ImageQuality = 8
                            .IncludeCopyright = True
                            .IncludeCredits = True
                            .ResizeConstraint = Photoshop.PsGalleryConstrainType.psConstrainBoth
                            .ResizeImages = True

                        End With

                        .IncludeSubFolders = False
                        .PreserveAllMetadata = True
                        .SecurityOptions = New Photoshop.GallerySecurityOptionsClass
                        With .SecurityOptions
                            .Content = Photoshop.PsGallerySecurityType.psCopyright
                            .Opacity = 50
                        End With

                        .ThumbnailOptions = New Photoshop.GalleryThumbnailOptionsClass
                        With .ThumbnailOptions

                            .Caption = True
                            .RowCount = 3
                        End With
                    End With
                    ' frmPropertyEditor edits GalleryDLG in place, so the user's changes are what
                    ' MakePhotoGallery receives. The options are used whichever way the dialog
                    ' closes.
                    Dim dlg As frmPropertyEditor = New frmPropertyEditor(GalleryDLG)
                    dlg.Text = "Web Gallery Settings:"
                    Call dlg.ShowDialog()
                    Dim outputFolder As Object

                    Using sDialog As New FolderBrowserDialog
                        With sDialog
                            .RootFolder = Environment.SpecialFolder.Desktop
                            .Description = "Select output folder for Web Gallery:"

                            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                                outputFolder = sDialog.SelectedPath

                            Else
                                outputFolder = Application.LocalUserAppDataPath

                            End If
                        End With
                    End Using
                    ' The current dialog mode is read and all dialogs are turned on for the call.
                    ' The saved mode is restored in Finally whether or not the gallery was made;
                    ' the initial value is overwritten by the read.
                    Dim curDispMode As Integer = 3
                    Try
                        curDispMode = PSApp.DisplayDialogs
                        PSApp.DisplayDialogs = Photoshop.PsDialogModes.psDisplayAllDialogs
                        Dim rslt As String = PSApp.MakePhotoGallery(dstFolder, outputFolder, GalleryDLG)

                    Catch ex As Exception
                        Call dpEx(ex, "Failed to create web photo gallery. A bug in PS CS2 may require upgrading to PS CS3 or later for this feature to work correctly from a script. If you are using CS4 or later, then you need to install the WebContactSheet plug-in from the Goodies folder. See the Photoshop or DigitalPro Knowledgebases for details.", True)

                    Finally
                        PSApp.DisplayDialogs = curDispMode
                    End Try

                Catch ex As Exception
                    Call dpEx(ex, "Failed to create web gallery", True)
                    objDoc = Nothing
                    Exit Sub
                End Try

            Catch ex As Exception
                Call dpEx(ex, "Failed in create web gallery", True)
            End Try


        End Sub

        ''' <summary>
        ''' Collects the image paths and shows contact sheet options in a property editor, with
        ''' defaults of three by three at 300 resolution. It then passes the edited options and the
        ''' path array to MakeContactSheet. A failure in that part is logged with an install hint
        ''' and ends the command.
        ''' </summary>
        Friend Shared Sub CreateContactSheet(ByVal ImageCollection As clImgView)
            Dim Images As New DP.dpImages
            ImageCollection.GetSelected(Images, False)
            Dim objDoc As Object

            If Images.Count <= 0 Then resCode.fMain.pubImages.GetAll(Images, True)

            Try
                Dim objApp As Object
                objApp = Nothing
                Try
                    objApp = PSApp
                Catch ex As Exception
                    Call dpEx(ex, "Failed to launch Photoshop Application", True)
                End Try
                Dim bCanceled As Boolean = False
                Dim sFiles(Images.Count - 1) As Object
                Dim iFile As Integer = 0
                For Each tImage As clImage In Images
                    sFiles(iFile) = tImage.sFullPath
                    iFile += 1
                Next
                Dim SVUI As Object
                Try
                    Dim SheetDLG As Object
                    SheetDLG = New Photoshop.ContactSheetOptionsClass

                    With SheetDLG
                        .AcrossFirst = True
                    End With
                    SVUI = New Photoshop.ContactSheetOptionsClass
                    Dim dlg As frmPropertyEditor = New frmPropertyEditor(SVUI)

                    Try
                        ' Defaults are set before ShowDialog, so the editor opens with them. The
                        ' dialog is disposed in Finally even if setting a property throws.
                        With SVUI
                            .Caption = True
                            .ColumnCount = 3
                            .Flatten = True
                            .Mode = Photoshop.PsNewDocumentMode.psNewRGB
                            .Resolution = 300.0
                            .RowCount = 3
                            .UseAutoSpacing = True
                        End With

                        dlg.Text = "Contact Sheet Options:"
                        dlg.ShowDialog()
                    Finally
                        If Not (dlg Is Nothing) Then dlg.Dispose()
                    End Try
                    Dim psCont As String = PSApp.MakeContactSheet(sFiles, SVUI)


                Catch ex As Exception
                    Call dpEx(ex, "Failed to create contact sheet. If you are running CS4 you need to install the ContactSheetII plug-in from the Goodies folder of your CS4 install disk. See the DigitalPro or Photoshop Knowledgebases for details.", True)
                    objDoc = Nothing
                    Return
                End Try

            Catch ex As Exception
                Call dpEx(ex, "Failed in create contact sheet", True)
            End Try
        End Sub

        ''' <summary>
        ''' Opens each chosen image in Photoshop, then lets the user pick a script file starting in
        ''' ScriptFolder. The script is run with DoJavaScriptFile, passing a one-element argument
        ''' array.
        ''' </summary>
        Friend Shared Sub RunPhotoshopScript(ByVal ImageCollection As clImgView)
            Dim images As New DP.dpImages
            ImageCollection.GetSelected(images, False)
            Dim tmp As Object

            If images.Count <= 0 Then resCode.fMain.pubImages.GetAll(images, True)

            Try
                Dim objApp As Object = Nothing

                Try
                    objApp = PSApp
                Catch ex As Exception
                    Call dpEx(ex, "Failed to launch Photoshop Application", True)
                End Try
                Dim files As New Microsoft.VisualBasic.Collection
                Dim bCanceled As Boolean = False
                Dim objs(images.Count - 1) As Object
                Dim i As Integer = 0
                For Each img As clImage In images
                    objs(i) = img.sFullPath
                    ' Each image is opened before the file dialog appears, so cancelling the
                    ' dialog still leaves the images open in Photoshop. An Open failure here jumps
                    ' to the outer handler, and no script runs.
                    tmp = PSApp.Open(img.sFullPath)
                    If Not (tmp Is Nothing) Then files.Add(tmp)
                    i += 1
                Next


                Try
                    ' The wait cursor is set before the dialog and reset in Finally, which also
                    ' runs after the Exit Sub in the Catch.
                    Cursor.Current = Cursors.WaitCursor
                    Using dlg As OpenFileDialog = New OpenFileDialog
                        With dlg
                            .AutoUpgradeEnabled = True
                            .CheckFileExists = True
                            .DefaultExt = "jsx"
                            .InitialDirectory = ScriptFolder
                            .Multiselect = False
                            .Title = "Select a Photoshop Script file to run"
                        End With
                        Dim rslt As DialogResult = dlg.ShowDialog

                        If rslt = Windows.Forms.DialogResult.OK Then
                            ' CheckFileExists already rejects missing files inside the dialog;
                            ' this second test catches a file removed between choosing it and
                            ' running it.
                            If IO.File.Exists(dlg.FileName) Then
                                ' Run this script
                                Dim sOptFile As String = "d:\foo\csx.ini"
                                Dim options(0) As Object
                                options(0) = sOptFile
                                Try
                                    Dim scriptResult As String = PSApp.DoJavaScriptFile(dlg.FileName, options)

                                Catch ex As Exception
                                    Call dpEx(ex, String.Format("Failed to execute Photoshop Script: {0}", dlg.FileName), True)

                                End Try
                            End If


                        End If
                    End Using
                Catch ex As Exception
                    Call dpEx(ex, "Failed to run script", True)
                    tmp = Nothing
                    Exit Sub
                Finally
                    Cursor.Current = Cursors.Default


                End Try
            Catch ex As Exception
                Call dpEx(ex, "Failed in run script outer", True)
            End Try
        End Sub

        ''' <summary>
        ''' Opens each image in Photoshop, asks for an action name and set through a property editor
        ''' on PSActionSettings, and runs DoAction once against Photoshop's active document.
        ''' </summary>
        Friend Shared Sub RunPhotoshopAction(ByVal ImageCollection As clImgView)
            Dim images As New DP.dpImages
            ImageCollection.GetSelected(images, False)
            Dim objDoc As Object

            If images.Count <= 0 Then resCode.fMain.pubImages.GetAll(images, True)

            Try
                Dim objApp As Object = Nothing

                Try
                    objApp = PSApp
                Catch ex As Exception
                    Call dpEx(ex, "Failed to launch Photoshop Application", True)
                End Try
                Dim bCanceled As Boolean = False
                Dim fls(images.Count - 1) As Object
                Dim iFile As Integer = 0
                For Each tImg As clImage In images
                    fls(iFile) = tImg.sFullPath
                    PSApp.Open(tImg.sFullPath)
                    iFile += 1
                Next
                Dim psSet As New PS.PSActionSettings
                Try
                    Cursor.Current = Cursors.WaitCursor

                    Dim dlg As frmPropertyEditor = New frmPropertyEditor(psSet)
                    Try
                        dlg.ShowDialog()
                    Finally
                        If Not (dlg Is Nothing) Then dlg.Dispose()
                    End Try
                    ' The action runs only with a non-empty name and a set that is not Nothing.
                    ' Closing the editor without entering a name does nothing.
                    If psSet.PSActionName <> "" AndAlso Not psSet.PSActionSet Is Nothing Then
                        PSApp.DoAction(psSet.PSActionName, psSet.PSActionSet)
                    End If
                Catch ex As Exception
                    Call dpEx(ex, String.Format("Failed to launch the action: {0} from set: {1}", psSet.PSActionName, psSet.PSActionSet), True)
                    objDoc = Nothing
                    Exit Sub
                End Try
            Catch ex As Exception
                Call dpEx(ex, "Failed to launch action on document", True)
            Finally
                ' The outer Finally resets the cursor on every exit, including the Exit Sub in the
                ' inner Catch.
                Cursor.Current = Cursors.Default
            End Try
        End Sub

        ''' <summary>
        ''' Collects the image paths, lets the user edit presentation options in a property editor,
        ''' and asks for a PDF file name. It then calls MakePDFPresentation with the paths, the file
        ''' and the options. Cancelling the save dialog writes a PDF with a set name into the
        ''' per-user application data folder instead of stopping.
        ''' </summary>
        Friend Shared Sub CreatePDFPresentation(ByVal ImageCollection As clImgView)
            Dim Images As New DP.dpImages
            ImageCollection.GetSelected(Images, False)
            Dim objDoc As Object

            If Images.Count <= 0 Then resCode.fMain.pubImages.GetAll(Images, True)

            Try
                Dim objApp As Object
                objApp = Nothing
                Try
                    objApp = PSApp
                Catch ex As Exception
                    Call dpEx(ex, "Failed to launch Photoshop Application", True)
                End Try
                Dim bCanceled As Boolean = False
                Dim sFiles(Images.Count - 1) As Object
                Dim iFile As Integer = 0
                For Each tImage As clImage In Images
                    sFiles(iFile) = tImage.sFullPath
                    iFile += 1
                Next
                Dim SVUI As Object

                Try
                    SVUI = New Photoshop.PresentationOptionsClass
                    Dim dlg As frmPropertyEditor = New frmPropertyEditor(SVUI)
                    Try
                        With SVUI

                            .AutoAdvance = True

                            .IncludeFilename = True
                            .Interval = DP_JPEG_DEFAULT_SAVE_QUALITY
                            .Magnification = Photoshop.PsMagnificationType.psFitPage
                            .Transition = Photoshop.PsTransitionType.psBlindsHorizontal
                        End With
                        dlg.Text = "PDF Presentation Options"
                        dlg.ShowDialog()
                    Finally
                        If Not (dlg Is Nothing) Then dlg.Dispose()
                    End Try
                    Dim presResult As String
                    Dim resultPath As String
                    resultPath = ""
                    ' The save dialog is created with New rather than a Using block, so the
                    ' Finally below disposes it even when ShowDialog throws.
                    Dim dlgSave As New SaveFileDialog()
                    Try

                        With dlgSave
                            .CheckPathExists = True
                            .InitialDirectory = Application.LocalUserAppDataPath
                            .Title = "Choose PDF output file"

                            If dlgSave.ShowDialog = Windows.Forms.DialogResult.OK Then
                                resultPath = dlgSave.FileName
                            Else
                                resultPath = IO.Path.Combine(Application.LocalUserAppDataPath, "DigitalPro_Output.pdf")
                            End If
                        End With

                    Finally
                        If Not (dlgSave Is Nothing) Then dlgSave.Dispose()
                    End Try


                    presResult = PSApp.MakePDFPresentation(sFiles, resultPath, SVUI)

                Catch ex As Exception
                    Call dpEx(ex, "Failed to create PDF Presentation. If you are running CS4 you may need to install an optional plug-in from the Goodies folder on your installation disk.", True)
                    objDoc = Nothing
                    Return
                End Try

            Catch ex As Exception
                Call dpEx(ex, "Failed in create PDF Presentation", True)
            End Try
        End Sub
    End Class
End Module
