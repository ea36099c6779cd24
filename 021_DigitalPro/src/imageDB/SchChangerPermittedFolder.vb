' Defines XPO classes for the Scenes, SubjectCodes and Folders tables. Scene and SubjectCode are
' keyed by their name and reach their linked ImageMetaData rows through named associations. On
' delete, each of them passes those images to DP.DPDB.xpClear and saves itself before removal.
' DPCatalogFolder is keyed by folder path and records the folder's write times plus its listing,
' validation and replication times, along with a transient UpToDate flag that is never saved.
Imports DevExpress.Xpo
Imports DevExpress.Xpo.Metadata

Namespace imageDB
'************************************************************************************
    ' UniSQL TABLE: Scenes
    <DevExpress.Xpo.Persistent("Scenes")> Friend Class Scene
        Inherits DevExpress.Xpo.XPBaseObject

        ''' <summary>
        ''' The name is the primary key, so two scenes cannot share a name, and it holds at most 32
        ''' characters.
        ''' </summary>
        <DevExpress.Xpo.Key()> <DevExpress.Xpo.Size(32)> Public SceneName As String

        <DevExpress.Xpo.Association("ImageScenes", GetType(ImageMetaData))> _
        Public ReadOnly Property Images() As XPCollection
            Get
                ' Any failure fetching the collection returns Nothing, so callers must check for
                ' Nothing before using it.
                Try
                    Return GetCollection("Images")
                Catch ex As Exception
                    Return Nothing
                End Try
            End Get
        End Property

        Public Sub New(ByVal session As Session)
            MyBase.New(session)
        End Sub
        ''' <summary>
        ''' Sets the key name when the object is built, so a new scene is identified from the start.
        ''' </summary>
        Public Sub New(ByVal session As Session, ByVal sName As String)
            MyBase.New(session)
            SceneName = sName
        End Sub

        ''' <summary>
        ''' Runs before XPO removes the scene: the associated images go to DP.DPDB.xpClear, then
        ''' this object is saved.
        ''' </summary>
        Protected Overrides Sub OnDeleting()
            Call DP.DPDB.xpClear(Images)
            Save()
        End Sub
    End Class
    ' UniSQL TABLE: SubjectCodes
    <DevExpress.Xpo.Persistent("SubjectCodes")> Friend Class SubjectCode
        Inherits DevExpress.Xpo.XPBaseObject

        <DevExpress.Xpo.Key()> <DevExpress.Xpo.Size(32)> Public SubjectCodeName As String
        ''' <summary>
        ''' Follows the same pattern as Scene, including returning Nothing when fetching the
        ''' collection fails.
        ''' </summary>
        <DevExpress.Xpo.Association("ImageSubjectCodes", GetType(ImageMetaData))> _
        Public ReadOnly Property Images() As XPCollection
            Get
                Try
                    Return GetCollection("Images")
                Catch ex As Exception
                    Return Nothing
                End Try
            End Get
        End Property

        Public Sub New(ByVal session As Session)
            MyBase.New(session)
        End Sub
        Public Sub New(ByVal session As Session, ByVal sName As String)
            MyBase.New(session)
            SubjectCodeName = sName
        End Sub

        Protected Overrides Sub OnDeleting()
            Call DP.DPDB.xpClear(Images)
            Save()
        End Sub
    End Class
    ' UniSQL TABLE: FOLDERS
    <DevExpress.Xpo.Persistent("Folders")> Friend Class DPCatalogFolder
        Inherits DevExpress.Xpo.XPBaseObject


        ''' <summary>
        ''' The key is indexed and holds up to 260 characters. The constructor fills it from
        ''' DP.LPath.GetFullPath.
        ''' </summary>
        <DevExpress.Xpo.Key()> <DevExpress.Xpo.Indexed()> <DevExpress.Xpo.Size(260)> _
            Public FolderPath As String
        Public LastWriteTimeUTC As Date
        Public LastWriteTime As Date
        Public LastListedDate As Date
        ''' <summary>
        ''' Held in memory only; both constructors start it at False.
        ''' </summary>
        <DevExpress.Xpo.NonPersistentAttribute()> Friend UpToDate As Boolean
        Public LastValidatedTime As Date
        Public LastReplicatedTime As Date

        Public Sub New(ByVal session As Session)
            MyBase.New(session)
            UpToDate = False
        End Sub

        ''' <summary>
        ''' When Okay is False, both write times keep the default Date value.
        ''' </summary>
        Public Sub New(ByVal session As Session, ByVal fromDirectory As System.IO.DirectoryInfo, Optional ByVal Okay As Boolean = True)
            MyBase.New(session)
            UpToDate = False

            FolderPath = DP.LPath.GetFullPath(fromDirectory.FullName)
            If Okay Then
                LastWriteTime = fromDirectory.LastWriteTime
                LastWriteTimeUTC = fromDirectory.LastWriteTimeUtc
            End If

        End Sub

        ''' <summary>
        ''' Refreshes the cached DirectoryInfo and logs any exception through dpEx; UpToDate ends
        ''' False on both paths.
        ''' </summary>
        Friend Sub CheckUpToDate(ByVal withDirectory As System.IO.DirectoryInfo)
            Try
                withDirectory.Refresh()
                UpToDate = False
            Catch ex As Exception
                dpEx(ex, "Unable to check directory info for: " & FolderPath, False)
                UpToDate = False
            End Try
        End Sub
    End Class

End Namespace
