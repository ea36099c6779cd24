' Creates folders for shoots under dpAppSettings.sShootDir and shows each one as an item in the
' first group of the main form's cProjects navigation bar. AddShoot chooses between refusing the
' name, reusing an existing item and creating a new folder. ItemCreate and ItemCreateFast build
' the bar item and record a dpFolder in resCode.fMain.folderCache. They store that cache key in
' the item's Tag, so the item leads back to its cached path.
Imports System.IO
Imports DevExpress.XtraNavBar
Imports DevExpress.XtraEditors

Public Module Shoots
    ''' <summary>
    ''' Returns the item for the shoot named sDirName. It returns Nothing when a plain file blocks
    ''' the name, when an existing folder has no matching item, or when ItemCreate rejects or fails
    ''' to build a new one.
    ''' </summary>
    Public Function AddShoot(ByRef sDirName As String, ByVal AdditionalReader As Boolean) As DevExpress.XtraNavBar.NavBarItem
        Dim shootItem As DevExpress.XtraNavBar.NavBarItem = Nothing

        Dim collection As DevExpress.XtraNavBar.NavGroupCollection = resCode.fMain.cProjects.Groups
        Dim group As DevExpress.XtraNavBar.NavBarGroup = collection(0)
        If File.Exists(Path.Combine(dpAppSettings.sShootDir, sDirName)) Then
            Dim dr As DialogResult = XtraMessageBox.Show("There is already a file with the name: " & sDirName & ". Please choose another.", SPLicense.AppName & " Dialog", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return Nothing
        ElseIf Directory.Exists(Path.Combine(dpAppSettings.sShootDir, sDirName)) Then     'If they chose one that already exists, return the existing one.
            Dim inDir As New DirectoryInfo(Path.Combine(dpAppSettings.sShootDir, sDirName))
            Dim dr As DialogResult
            dr = DialogResult.Yes
            If dr = DialogResult.Yes Then
                Try
                    Dim inDir2 As New DirectoryInfo(Path.Combine(dpAppSettings.sShootDir, sDirName))
                    shootItem = Nothing
                    For Each link As DevExpress.XtraNavBar.NavBarItemLink In group.ItemLinks
                        ' Matching ignores case and compares against the folder name without its
                        ' last extension; for example, a folder "Trip.part2" matches an item
                        ' captioned "Trip".
                        If LCase(link.Item.Caption) = LCase(Path.GetFileNameWithoutExtension(inDir2.FullName)) Then
                            shootItem = link.Item
                            Exit For
                        End If
                    Next

                Catch ex As Exception
                    dpEx(ex, "Problem iterating existing shoots", False)
                End Try
            Else
                shootItem = Nothing
            End If
        Else
            ' New folders get their item through ItemCreate with Unique at its default. If an item
            ' with the same caption is already in the group, this returns Nothing even though the
            ' folder was created.
            Dim inDir As DirectoryInfo = Directory.CreateDirectory(Path.Combine(dpAppSettings.sShootDir, sDirName))
            shootItem = ItemCreate( _
            resCode.fMain.cProjects, _
            group, _
            inDir, _
            resCode.fMain.dp_IMAGE_INDEX_SHOOTS)
        End If
        Return shootItem

    End Function
    ''' <summary>
    ''' Adds an item without any duplicate check. With a full path it caches a dpFolder and tags the
    ''' item with its cache key. With an empty sFullName the caption is sName and Tag is -1, meaning
    ''' no cache entry.
    ''' </summary>
    Public Function ItemCreateFast(ByRef cBar As DevExpress.XtraNavBar.NavBarControl, ByVal gGroup As NavBarGroup, ByVal sName As String, ByVal sFullName As String, ByVal iIcon As Integer) As NavBarItem
        Try
            Dim gLink As DevExpress.XtraNavBar.NavLinkCollection = gGroup.ItemLinks
            Dim newFolder As dpFolder
            Dim sCaption As String = Nothing
            Dim iIndex As Integer = 0
            If sFullName <> "" Then
                newFolder = New dpFolder()
                newFolder.fName = sName
                newFolder.sPathName = sFullName
                sCaption = System.IO.Path.GetFileNameWithoutExtension(sFullName)
                ' Keys follow the cache's Count, so they run 0, 1, 2 and so on while entries are
                ' only added; with three entries cached, the new key and the Tag are both 3.
                resCode.fMain.folderCache.Add(resCode.fMain.folderCache.Count, newFolder)
                iIndex = resCode.fMain.folderCache.Count - 1
            Else
                sCaption = sName
                iIndex = -1
            End If
            Dim gFolder As New DevExpress.XtraNavBar.NavBarItem
            gFolder.Caption = sCaption
            gFolder.Name = sName
            gFolder.SmallImageIndex = iIcon
            gFolder.Tag = iIndex

            cBar.Items.Add(gFolder)
            gGroup.ItemLinks.Add(gFolder)
            tracePrint("Have added link to collection")
            Return gFolder
        Catch ex As Exception
            dpEx(ex, "Creating new Item in Projects", True)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Builds an item for a directory. With Unique set, it first scans the group for a link with
    ''' the same caption and returns Nothing on an exact, case-sensitive match.
    ''' </summary>
    Public Function ItemCreate(ByRef cBar As DevExpress.XtraNavBar.NavBarControl, ByVal gGroup As NavBarGroup, ByRef fFolder As DirectoryInfo, ByRef iIcon As Integer, Optional ByVal Unique As Boolean = True) As NavBarItem

        Try
            Dim gLink As DevExpress.XtraNavBar.NavLinkCollection = gGroup.ItemLinks
            Dim newFolder As New dpFolder()
            Dim sCaption As String
            Dim sFull As String = fFolder.FullName
            newFolder.fName = fFolder.Name
            newFolder.sPathName = sFull
            Dim gFolder As New DevExpress.XtraNavBar.NavBarItem
            sCaption = System.IO.Path.GetFileNameWithoutExtension(sFull)
            gFolder.Caption = sCaption
            gFolder.SmallImageIndex = iIcon
            If Unique Then
                For Each nfolder As DevExpress.XtraNavBar.NavBarItemLink In gLink
                    If nfolder.Caption = gFolder.Caption Then
                        Return Nothing
                    End If
                Next
            End If

            ' Caching happens only after the duplicate scan, so a rejected folder leaves no entry
            ' in folderCache. Tag gets the key just added, using the same Count-based scheme as
            ' ItemCreateFast.
            resCode.fMain.folderCache.Add(resCode.fMain.folderCache.Count, newFolder)

            gFolder.Tag = resCode.fMain.folderCache.Count - 1
            cBar.Items.Add(gFolder)
            gGroup.ItemLinks.Add(gFolder)
            Return gFolder
        Catch ex As Exception
            dpEx(ex, "Creating new Item", False)
            Return Nothing
        End Try

    End Function

End Module
