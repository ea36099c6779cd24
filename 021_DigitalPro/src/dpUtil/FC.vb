Option Strict Off
Option Explicit On
Imports DevExpress.XtraEditors

Namespace dpUtil
''' <summary>
''' Caches the File Cabinet and duplicate folder paths, read from and saved to the dynamic settings.
''' An empty cache means "not loaded yet", so it is read again on the next access.
''' </summary>
Friend Class FC
    Private Shared m_Location As String
    Private Shared m_Multi As String
    Private Shared m_ReplicateLocation As String

    Private Const FC_DEFAULT_LOCATION As String = "c:\photos"

    Friend Shared Function CreateNewFolder(ByVal bEdit As Boolean) As Boolean
        Return resCode.fMain.ctlFileImages.folderTree.CreateNewFolder(bEdit) IsNot Nothing
    End Function

    'Multi - is an evil global when true the base location is whatever drives are in the system
    '        when false the base location is taken from setting
    Public Shared Property Multi() As String
        Get
            'in version 2 this is irrelevant, always have access to everything
            Multi = "False"
        End Get
        Set(ByVal Val As String)
            ' The getter never reads m_Multi, so a value set here only reaches the saved setting.
            m_Multi = Val
            dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Options", "file_cabinet_multi_drives", m_Multi)
        End Set
    End Property

    Friend Shared ReadOnly Property LocationDP2() As String
        Get
            ' Reads the same "file_cabinet_dir" key, but under the fixed "DigitalPro" name instead
            ' of SPLicense.RegName. Returns "" when nothing is stored.
            Return dpAppSettings.GetDynamicSetting("DigitalPro", "Options", "file_cabinet_dir", "")
        End Get
    End Property

    'used to set base root
    'only works if NOT Multi
    Friend Shared Property Location() As String
        Get
            'only provide stuff out of cache
            If m_Location = "" Then
                ' InitLocation falls back to DefaultLocation, so reading this property can create
                ' a folder on disk.
                Call InitLocation()
            End If
            Location = m_Location
        End Get
        Set(ByVal Val As String)
            ' "" is accepted so the setting can be cleared; the next read then falls back to
            ' DefaultLocation. Strings starting with "::" pass without any disk check.
            If Files.DirectoryPathOkay(Val) OrElse Val = "" Then
                m_Location = Val
                dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Options", "file_cabinet_dir", Val)
            Else
                XtraMessageBox.Show("You've tried to set your File Cabinet folder to: " & Val & " which doesn't exist. Setting ignored.", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End Set
    End Property

    'used to set base root
    'only works if NOT Multi
    Friend Shared Property ReplicateLocation() As String
        Get
            'only provide stuff out of cache
            If m_ReplicateLocation = "" Then
                ' There is no default here, so an empty setting leaves the cache empty and every
                ' read goes back to the settings store.
                Call InitReplicateLocation()
            End If
            ReplicateLocation = m_ReplicateLocation
        End Get
        Set(ByVal Val As String)
            If Files.DirectoryPathOkay(Val) OrElse Val = "" Then
                m_ReplicateLocation = Val
                ' Saved under "Settings", not "Options" like Location.
                dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Settings", "file_cabinet_duplicate", Val)
            Else
                XtraMessageBox.Show("You've tried to set your File Cabinet Duplicate folder to: " & Val & " which doesn't exist. Setting ignored.", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End Set
    End Property


    ''' <summary>
    ''' Order of choice: an existing C: folder, an existing D: folder, creating one on C:, creating
    ''' one on D:, and finally the working directory. The returned casing differs between branches,
    ''' which Windows paths ignore.
    ''' </summary>
    Private Shared Function DefaultLocation() As String
        If System.IO.Directory.Exists("c:\Photos") Then
            Return FC_DEFAULT_LOCATION
        ElseIf System.IO.Directory.Exists("d:\Photos") Then
            Return "D:\photos"
        ElseIf System.IO.Directory.Exists("c:\") Then
            System.IO.Directory.CreateDirectory(FC_DEFAULT_LOCATION)
            Return "c:\Photos"
        ElseIf System.IO.Directory.Exists("d:\") Then
            System.IO.Directory.CreateDirectory("D:\photos")
            Return "d:\Photos"
        Else
            Return dpAppSettings.sWorkingDir
        End If

    End Function

    ''' <summary>
    ''' The getter always returns "". The setter maps three keywords to shell special roots, and any
    ''' other value is passed on as a path.
    ''' </summary>
    Friend Shared Property Root() As String
        Get
            Return ""
        End Get
        Set(ByVal Val As String)

            Select Case Val
                Case "Drives"
                    resCode.fMain.ctlFileImages.folderTree.SetSpecialFolderAsRoot(LogicNP.FolderViewControl.SpecialFolders.Drives)
                Case "Desktop"
                    resCode.fMain.ctlFileImages.folderTree.SetSpecialFolderAsRoot(LogicNP.FolderViewControl.SpecialFolders.Desktop)
                Case "Network"
                    resCode.fMain.ctlFileImages.folderTree.SetSpecialFolderAsRoot(LogicNP.FolderViewControl.SpecialFolders.Network)
                Case Else ' "SinglePath"
                    resCode.fMain.ctlFileImages.SetFCLocation(Val)
            End Select

        End Set
    End Property

    Private Shared Sub InitLocation()
        m_Location = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Options", "file_cabinet_dir", "")
        If m_Location = "" Then 'create a default
            m_Location = DefaultLocation()
        End If
    End Sub

    Private Shared Sub InitReplicateLocation()
        m_ReplicateLocation = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "file_cabinet_duplicate", "")
        If m_ReplicateLocation = "" Then 'create a default
            m_ReplicateLocation = ""
        End If
    End Sub

    Public Shared Sub Refresh()
        Try
            'this is the global to be set
            'if ever modified (everything has to call this after modifying this function)            
            Call DP.dpLog("Refresh FC: " & FC.Multi & " with location: " & FC.Location, "", True)

            ' Multi always returns "False", so only that branch runs.
            Select Case FC.Multi
                Case "True"
                    FC.Root = "Drives"
                    resCode.fMain.ctlFileImages.SetFCLocation(FC.Location)
                Case "False"

                    ' An invalid stored location leaves the tree root unchanged and shows no
                    ' message.
                    If Files.DirectoryPathOkay(FC.Location) Then
                        Try
                            FC.Root = FC.Location
                        Catch ex As Exception
                            ' Logged here and not rethrown, so the outer handler does not report
                            ' it a second time.
                            DP.dpEx(ex, "Error setting base folder to: " & FC.Location, False)
                            'did this have to be set when we hadn't intialized yet, or is it just an old folder?
                        End Try
                    End If
                Case Else
                    FC.Root = "Desktop"
                    resCode.fMain.ctlFileImages.SetFCLocation(FC.Location)
            End Select

        Catch ex As Exception
            DP.dpEx(ex, "Error setting new File Cabinet location", False)
        End Try

    End Sub

End Class
End Namespace
