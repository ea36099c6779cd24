' Ties one image file on disk to its catalog metadata record and keeps the two in step when the
' file is loaded, resynced, moved or copied. The Meta property re-fetches the record through
' DPDB.ThreadSafe on every read. MetaLoad loads or creates the record while holding
' DP.MetaSaveLock, reloads it from the file when EXIF or XMP timestamps have drifted, and adds new
' images to the catalog. MoveFile first relocates the file through MoveImageFile, which also
' carries sidecars, the preview, tags 1 and 2 and stack info. Only after that disk step succeeds
' does MoveFile move or copy the metadata, and optionally the paired raw file's.
Imports System.Text
Imports System.IO
Imports DigitalPro.imageDB

Partial Public Class clImage


#Region "Constant"


  Const rich_nef As Boolean = True

  Const DROP_SHADOW_CANVAS_SIZE As Integer = 100
  Const DROP_SHADOW_RIGHT_SIZE As Integer = 7
  Const DROP_SHADOW_LEFT_SIZE As Integer = 3
  Const DROP_SHADOW_BLUR As Double = 4.0#

#End Region

#Region "Member variables"

  Private mvarsTitle As String
  Private mvarsFullPath As String
  Private mvarsByline As String
  Private mvarlWidth As Integer
  Private mvarlHeight As Integer
  Private mvarlResolution As Short
  Private mvarlFormat As Short
  Private mvariCompression As Short
  Private mvarlDisplayIndex As Integer
  Private mvarlIndex As Integer
  Private mvarHasAudio As String = Nothing
  Private mvarHasXMP As String = Nothing
  Private mvarHasBibble As String = Nothing
  Private mvarHasRSE As String = Nothing
  Private mvarHasRaw As String = Nothing
  Private mvarHasLightZone As String = Nothing
  Private mvarHasDXO As String = Nothing
  Private mvarHasDOP As String = Nothing
  Private cEXIFLock As String = "lock exif control"

  ''' <summary>
  ''' Created in the signaled state, so any wait on it passes until something resets it.
  ''' </summary>
  Private WaitAddImage As New System.Threading.ManualResetEvent(True)

  ''' <summary>
  ''' mvar_IsStackedSet records that the stacked state has been looked up or assigned, so the
  ''' IsStacked getter queries pubImages at most once per assignment.
  ''' </summary>
  Dim mvar_IsStacked As Boolean = False
  Dim mvar_IsStackedSet As Boolean = False

  Private ImageMetaData As dpMeta

  Friend Mode As String
  ''' <summary>
  ''' Holds "Maybe", "Yes" or "No". MetaLoad sets "Yes" or "No", and in test mode it skips loading
  ''' an image already marked "No".
  ''' </summary>
  Friend Cataloged As String = "Maybe"
  Friend bHide As Boolean

  Private mvar_ActualImage As String
  Private mvar_ActualRawImage As String
  Private ThumbLock As String = "THUMBLOCK"
  Private pThumbBits As Atalasoft.Imaging.AtalaImage

#End Region

#Region "New_Declaration"

  Public Sub New()

  End Sub

#End Region

#Region "Class Functions and Subs"

#Region "Properties"

  ''' <summary>
  ''' A cached True returns at once. Otherwise the first read asks pubImages.IsImageStacked and
  ''' caches a True answer. Later reads after a False answer fall through both branches and return
  ''' the default False without asking again. The setter overrides any cached result.
  ''' </summary>
  Friend Property IsStacked() As Boolean
    Get
      If mvar_IsStacked Then
        Return True
      ElseIf Not mvar_IsStackedSet Then
        mvar_IsStackedSet = True
        If resCode.fMain.pubImages.IsImageStacked(Me) Then
          mvar_IsStacked = True
          Return True
        Else
          Return False
        End If
      End If
    End Get
    Set(ByVal Value As Boolean)
      mvar_IsStacked = Value
      mvar_IsStackedSet = True
    End Set
  End Property

  Dim mvar_Meta As imageDB.ImageMetaData

  Public Property Meta() As DigitalPro.imageDB.ImageMetaData
    Get
      ' Each read passes the cached record through DPDB.ThreadSafe to get the right session. A
      ' Nothing result or an exception is logged, and the getter then returns Nothing, so callers
      ' must handle a missing record.
      Try
        ' Make sure we get the correct session
        If Not mvar_Meta Is Nothing Then
          mvar_Meta = CType(DPDB.ThreadSafe(mvar_Meta, False), DigitalPro.imageDB.ImageMetaData)
          If mvar_Meta Is Nothing Then dpLog("PANIC Trying to access meta data from another thread", "", True)
        End If
        Return mvar_Meta
      Catch ex As Exception
        dpEx(ex, "PANIC Trying to access meta data from another thread", False)
        Return Nothing
      End Try
    End Get
    Set(ByVal Value As DigitalPro.imageDB.ImageMetaData)
      mvar_Meta = Value

      Try
      Catch ex As Exception
        dpEx(ex, "Failed to save meta data", False)
      End Try
    End Set
  End Property

  Enum eCameraMake
    CameraMake_Unknown = 0
    CameraMake_Canon = 1
    CameraMake_Nikon = 2
    CameraMake_Other = 3
  End Enum

  ''' <summary>
  ''' Compares only the first five characters of the EXIF make, ignoring case. For example, "NIKON
  ''' CORPORATION" becomes "nikon" and gives CameraMake_Nikon. Without metadata or EXIF the result
  ''' is CameraMake_Unknown.
  ''' </summary>
  Friend ReadOnly Property CameraMake() As eCameraMake
    Get
      If Not Meta Is Nothing AndAlso Meta.HasEXIF() Then
        If LCase(Left(Meta.EXIF.Make, 5)) = "canon" Then
          Return eCameraMake.CameraMake_Canon
        ElseIf LCase(Left(Meta.EXIF.Make, 5)) = "nikon" Then
          Return eCameraMake.CameraMake_Nikon
        Else
          Return eCameraMake.CameraMake_Other
        End If
      End If
      Return eCameraMake.CameraMake_Unknown
    End Get
  End Property


  ' For indexed priority field
  Friend Property Priority(Optional ByVal bSave As Boolean = True, Optional ByVal Update As Boolean = False) As Integer
    Get
      ' Loads without the file-timestamp resync (bUpdate False) so that reading a priority stays
      ' cheap.
      If Meta Is Nothing Then MetaLoad(DPDB.dbSession, False, True, False, False)
      Return Meta.Priority
    End Get
    Set(ByVal Value As Integer)
      ' A value of 10 is stored as 0, which means no priority.
      If Value = 10 Then Value = 0
      If Meta Is Nothing Then
        MetaLoad(DPDB.dbSession, False, True, False, True)
        Meta.Priority = Value
      Else
        Meta.Priority = Value
      End If
      ' Priority and rating run in opposite directions: priority 1 gives rating 5 and priority 5
      ' gives rating 1. Any other value, including 0, gives rating 0.
      Select Case Value
        Case 1
          Meta.Rating = 5
        Case 2
          Meta.Rating = 4
        Case 3
          Meta.Rating = 3
        Case 4
          Meta.Rating = 2
        Case 5
          Meta.Rating = 1
        Case Else
          Meta.Rating = 0
      End Select
      ' The value is written to IPTC urgency only when the caller asks to save and IPTC sync is
      ' turned on in settings.
      If bSave AndAlso dpAppSettings.bIPTCSync Then
        Meta.SetUrgency(Value.ToString)
      End If
    End Set
  End Property

  Friend Function AddEvent(ByVal sName As String, ByVal sType As String, ByVal dDate As DateTime) As Integer
    ' Does nothing when no metadata record is loaded.
    If (Not (Meta Is Nothing)) Then
      Meta.AddEventByName(sName, sType, dDate)
    End If
  End Function


  Friend Function IsJPEG() As Boolean
    Return dpImaging.IsJPEG(Me.sFullPath)
  End Function

#End Region


  ''' <summary>
  ''' Returns 0 when an existing record needs no forced reload, or the exifLoad code after a record
  ''' is created or refreshed. The early exits return the Integer default of 0. bForce reloads the
  ''' record from the database, clears its catalog data and re-reads the file.
  ''' </summary>
  Friend Function MetaLoad(ByVal useSession As DevExpress.Xpo.Session, Optional ByVal bForce As Boolean = False, Optional ByVal bSilent As Boolean = True, Optional ByVal bTest As Boolean = False, Optional ByVal bUpdate As Boolean = True) As Integer
    Dim eCode As Integer


    If useSession Is Nothing Then useSession = DPDB.dbSession
    If sFullPath = "" Then Exit Function
    ' In test mode an image already known to be uncataloged is not looked up again.
    If False = bForce And bTest = True AndAlso Cataloged = "No" AndAlso Meta Is Nothing Then Exit Function

    ' The lock serializes metadata loading and saving across all images, so concurrent catalog
    ' work cannot interleave writes.
    SyncLock (DP.MetaSaveLock)
      Try
        If (bForce = True) OrElse (Meta Is Nothing) Then
          dpLog("Catalog::Before Load: ", sFullPath, True)
          DPDB.LoadImageMetaData(useSession, Me, bForce)
          dpLog("Catalog::After Load: ", sFullPath, True)
        End If

      Catch ex As Exception
        dpEx(ex, "Adding: " + sFullPath + " to database.", False)
      End Try
      ' A forced load wipes the catalog fields after reloading, so the file reads below rebuild
      ' them from scratch.
      If (bForce = True) Then
        Try
          If (Not (Meta Is Nothing)) Then
            Meta.ClearCatalog()
          End If
        Catch ex As Exception
          dpEx(ex, "Failed to delete metadata for: " & sFullPath, False)
        End Try
      End If

      Dim bFileSync As Boolean = False
      Dim bXMPSync As Boolean = False
      Dim bEXIFSync As Boolean = False

      If (Not Meta Is Nothing) AndAlso bUpdate AndAlso File.Exists(sFullPath) Then
        Dim fiImageFile As New FileInfo(sFullPath)

        If bUpdate Then
          Dim sXMPPathName As String
          Dim fiXMPFile As FileInfo
          sXMPPathName = Me.HasXMP(False)
          If sXMPPathName IsNot Nothing AndAlso sXMPPathName <> "" Then
            fiXMPFile = New FileInfo(sXMPPathName)

            ' Resyncs from XMP when the sidecar's write time differs from the stored time by at
            ' least one second, unless the gap is exactly one hour or one hour and one second. For
            ' example, gaps of 0 or 3600 seconds skip the resync, while gaps of 2 or 3602 seconds
            ' trigger it.
            If (TimeSpan.Compare(fiXMPFile.LastWriteTimeUtc.Subtract(Meta.XMP.XMPFileDateUTC).Duration(), New TimeSpan(0, 0, 0, 1)) >= 0 AndAlso TimeSpan.Compare(fiXMPFile.LastWriteTimeUtc.Subtract(Meta.XMP.XMPFileDateUTC).Duration(), New TimeSpan(0, 1, 0, 0)) <> 0 AndAlso TimeSpan.Compare(fiXMPFile.LastWriteTimeUtc.Subtract(Meta.XMP.XMPFileDateUTC).Duration(), New TimeSpan(0, 1, 0, 1)) <> 0) OrElse bForce Then
              bXMPSync = True
            End If
          End If
          ' Uses the same tolerance rule for the image file's own write time against the stored
          ' FileModifiedUTC.
          If (TimeSpan.Compare(fiImageFile.LastWriteTimeUtc.Subtract(Meta.FileModifiedUTC).Duration(), New TimeSpan(0, 0, 0, 1)) >= 0 AndAlso TimeSpan.Compare(fiImageFile.LastWriteTimeUtc.Subtract(Meta.FileModifiedUTC).Duration(), New TimeSpan(0, 1, 0, 0)) <> 0 AndAlso TimeSpan.Compare(fiImageFile.LastWriteTimeUtc.Subtract(Meta.FileModifiedUTC).Duration(), New TimeSpan(0, 1, 0, 1)) <> 0) OrElse bForce Then
            bEXIFSync = True
          End If


          ' A successful reload is saved at once. bFileSync then tells the forced path below that
          ' the record is already fresh.
          If bEXIFSync OrElse bXMPSync Then
            eCode = exifLoad(Me, Nothing, False, Nothing, False)
            If eCode = 0 Then
              If bEXIFSync Then
              End If
              MetaSave(True)
              bFileSync = True
            End If
          End If
        End If
      End If

      ' Three outcomes. An existing record without force returns 0. A forced load whose file
      ' reload succeeded falls through to set Cataloged. Every other case, meaning no record or a
      ' forced load whose reload did not happen, takes the create-and-catalog path.
      If (Not Meta Is Nothing) AndAlso (bForce = False) Then
        MetaLoad = 0
        Exit Function
      ElseIf (Not Meta Is Nothing) AndAlso (bForce = True AndAlso bFileSync = True) Then
      Else
        Dim tmpImage As imageDB.ImageMetaData

        Try
          Static cTemp As String
          cTemp = sFullPath()
          dpLog("Catalog::Before New: ", sFullPath, False)
          Try
            ' A new record is created only when none exists, so a forced load reuses the record it
            ' just cleared.
            If (Meta Is Nothing) Then
              tmpImage = New DigitalPro.imageDB.ImageMetaData(DPDB.dbSession, Me)
              Meta = tmpImage
            End If
          Catch ex As Exception
            dpEx(ex, "Error creating new meta object in metaload", True)
          End Try

          dpLog("Catalog::Before EXIFLoad: ", sFullPath, False)
          Try
            eCode = exifLoad(Me, Nothing, False, Nothing, False)
          Catch ex As Exception
            dpEx(ex, "Error calling exifload", True)
          End Try

          dpLog("Catalog::After EXIFLoad: ", sFullPath, False)
          If True Then
            Dim sPriority As New StringBuilder()
            Dim sRoation As New StringBuilder()

            Try
              ' Tags 1 and 2 hold priority and rotation, matching what MoveImageFile writes. A tag
              ' that is empty, zero or not a number gives Val 0 and leaves the loaded value
              ' unchanged.
              eCode = ReadTag(1, sPriority, "", True)
              eCode = ReadTag(2, sRoation, "", True)
            Catch ex As Exception
              dpEx(ex, "Error reading tags in metaload", True)
            End Try

            If Val(sPriority.ToString()) <> 0 Then
              Meta.Priority = CInt(Val(sPriority.ToString()))
            End If
            If Val(sRoation.ToString()) <> 0 Then
              Meta.Rotation = CInt(Val(sRoation.ToString()))
            End If

            Try
              dpLog("Catalog::Before AddImage: ", sFullPath, True)
              DPDB.AddImage(Me, bSilent)
              Cataloged = "Yes"
              dpLog("Catalog::After AddImage: ", sFullPath, True)
            Catch ex As Exception
              dpEx(ex, "Error adding image: " & sFullPath, True)
            End Try
          End If
        Catch ex As Exception
          dpEx(ex, "Error Creating new Image Meta Info in the Catalog for image: " + Me.sFullPath, True)
        Finally
        End Try
        ' The image is marked cataloged and saved even if AddImage threw, because that failure was
        ' only logged.
        Cataloged = "Yes"
        MetaSave(True)
        MetaLoad = eCode
        Exit Function

      End If

      If Not (Meta Is Nothing) Then
        Cataloged = "Yes"
      Else
        Cataloged = "No"
      End If

    End SyncLock

  End Function


  ''' <summary>
  ''' Returns -105 when the source is missing or equals the destination, compared trimmed and
  ''' ignoring case. It returns -199 when the disk move fails, -996 on an unexpected exception, and
  ''' 0 otherwise, including when no metadata could be loaded.
  ''' </summary>
  Friend Function MoveFile(ByRef sDestination As String, ByRef bCopy As Boolean, ByRef bAutoRename As Boolean, Optional ByRef sDest As String = "", Optional ByVal MoveImageOnly As Boolean = False) As Integer

    ' wImage stands for the destination path. It receives the rewritten tags and, when copying,
    ' the copied metadata record.
    Dim wImage As New clImage
    wImage.Init(sDestination, Nothing, True)

    dpLog("In MOVEFILE: Before METALOAD", "", False)
    Try
      If File.Exists(Trim(Me.sFullPath)) AndAlso LCase(Trim(Me.sFullPath)) <> LCase(Trim(sDestination)) Then
      Else
        dpLog("Failed to move file: " & Me.sFullPath & " because it doesn't exist.", "", True)
        Return -105
      End If

      Dim bSuccess As Boolean
      bSuccess = MoveImageFile(Me.sFullPath, sDestination, bCopy, wImage)

      If bSuccess = False Then
        Return -199
      End If

      ' The disk move has already happened, but sFullPath still names the source, so both of these
      ' loads look up the record under the old path.
      If Meta Is Nothing Then
        Call MetaLoad(DPDB.dbSession, False, False, False, True)
      End If

      Call DPDB.LoadImageMetaData(DPDB.dbSession, Me, True)

      If Meta Is Nothing Then
        Return 0
      End If

      dpLog("In MOVEFILE: After moving image, Before MOVING RAW", "", False)
      ' The paired raw file is handled only when the JPEG+raw setting is on and the caller did not
      ' restrict the move to the image. It is renamed after the destination: destination
      ' "D:\b\x.jpg" with raw "C:\a\img.nef" gives "D:\b\x.nef".
      If False = MoveImageOnly AndAlso True = dpAppSettings.bJPEGRaw Then
        Dim RawFileLoc As String = Me.HasRaw(True)
        If RawFileLoc <> "" Then
          Dim sNewRaw As String = Path.Combine(Path.GetDirectoryName(sDestination), Path.GetFileNameWithoutExtension(sDestination) & Path.GetExtension(RawFileLoc))
          Dim bSuccess2 As Boolean = Me.MoveImageFile(RawFileLoc, sNewRaw, bCopy, wImage)
          Dim tImage As New clImage
          tImage.Init(RawFileLoc, Nothing, True)
          ' The raw record is carried over only when the raw file moved and its metadata reload
          ' returned 1.
          If bSuccess2 AndAlso DPDB.LoadImageMetaData(DPDB.dbSession, tImage, True) = 1 Then
            If Not tImage.Meta Is Nothing Then
              ' For a copy, any record already at the new raw path is deleted first, so the copied
              ' record does not clash with an old one.
              If bCopy = True Then
                Dim rawImage As New clImage
                rawImage.Init(sNewRaw, Nothing, True)
                rawImage.MetaLoad(DPDB.dbSession, False, True, False, False)
                If Not (rawImage.Meta Is Nothing) Then
                  rawImage.Meta.CleanDelete(True)
                End If

                Dim DoTinker As New imageDB.ImageMetaData(DPDB.dbSession)
                DoTinker = tImage.Meta.Copy(sNewRaw)
                rawImage.Meta = DoTinker

              Else
                ' Not Copy
                tImage.sFullPath = sNewRaw
                tImage.sTitle = Path.GetFileName(sNewRaw)
                tImage.Meta.MoveTo(sNewRaw, True)
              End If
            End If
          End If
        End If
      End If
      dpLog("In MOVEFILE: After MOVING RAW", "", False)

      Try
        dpLog("In MOVEFILE: Before new METADATA", "", False)

        ' On a copy the source keeps its record and the destination gets a fresh copy, after any
        ' existing destination record is deleted. On a move, this object's path and title are
        ' updated and the record itself is re-pointed.
        If Not (Meta Is Nothing) Then
          If bCopy Then
            wImage.MetaLoad(DPDB.dbSession, False, True, False, False)
            If Not (wImage.Meta Is Nothing) Then
              wImage.Meta.CleanDelete(True)
            End If
            Dim DoTinker As New imageDB.ImageMetaData(DPDB.dbSession)
            DoTinker = Meta.Copy(sDestination)
            wImage.Meta = DoTinker
          Else
            ' Not Copy
            sFullPath = sDestination
            sTitle = Path.GetFileName(sDestination)
            Meta.MoveTo(sDestination, True)
          End If
        End If
        dpLog("In MOVEFILE: After new METADATA", "", False)
      Catch ex As Exception
        dpEx(ex, "Error copying file path from: " & sFullPath & " to: " & sDestination, True)
      End Try

    Catch ex As Exception
      dpEx(ex, "Error updating file path from: " & sFullPath & " to: " & sDestination, True)
      Return -996
    End Try
    Return 0

  End Function

  '*******************************************************************************
  ' Function:	MoveImageFile
  ' Purpose:	Move the image file to the new location.
  '
  ' Return:	True if the image file was moved or copied
  '
  '*******************************************************************************
  '
  Public Function MoveImageFile(ByVal sFrom As String, ByVal sTo As String, ByVal bCopy As Boolean, ByVal destImage As clImage) As Boolean
    ' Steps run in a fixed order: validate the preview paths, move the image, then sidecars and
    ' the cache path, then the preview, tags and stack info. Only a failure before or during the
    ' image move returns False; later failures are logged and still return True.
    Dim eCode As Integer

    'already did an exists check - can this ever be false?
    If Not (File.Exists(sFrom)) Then
      Return False
    End If

    ' Preview paths come from both file paths. An empty one, or any overlap between the image and
    ' preview paths, aborts before anything touches the disk, so no file can overwrite its own
    ' preview.
    Dim PreviewPathTo As String = dpImaging.PreviewPath(sTo)
    Dim PreviewPathFrom As String = dpImaging.PreviewPath(sFrom)

    If (PreviewPathTo = "" OrElse PreviewPathFrom = "") Then
      'We just return a false back so we won't move the file on disk.
      dpLog("Panic: DigitalPro getting an empty preview location for image: " & sFrom & " with destination: " & sTo, "", False)
      Return False
    End If

    If (PreviewPathTo = PreviewPathFrom) OrElse (sTo = sFrom) OrElse (PreviewPathTo = sFrom) OrElse (PreviewPathFrom = sTo) OrElse (PreviewPathTo = sTo) OrElse (PreviewPathFrom = sFrom) Then
      'We just return a false back so we won't move the file on disk.
      dpLog("Panic: DigitalPro getting an incorrect preview location for image: " & sFrom & " with destination: " & sTo, "", False)
      Return False
    End If

    'generic to "to"
    If File.Exists(sTo) Then
      ' A read-only flag is cleared from an existing destination so the move or copy can replace
      ' it. Failing to clear it is only logged.
      Try
        Dim fi As New FileInfo(sTo)
        If (fi.Attributes And FileAttributes.ReadOnly) <> 0 Then
          fi.Attributes = fi.Attributes And Not FileAttributes.ReadOnly
        End If
      Catch ex As Exception
        dpEx(ex, "Unable to make destination writable: " & sTo, True)
      End Try
    End If

    dpLog("In MOVEFILE: Before Copy/Move of image file", "", False)
    Try
      Dim bSuccess As Boolean = False
      ' If SafeMove fails, neither sidecars nor the cache are touched, so the source remains as it
      ' was.
      bSuccess = dpUtil.Files.SafeMove(sFrom, sTo, bCopy, False)
      If bSuccess = False Then
        Return False
      Else
        Call MoveSidecars(sTo, bCopy)
        dpLog("In MOVEFILE: After Safe Move with bCopy: " & bCopy.ToString(), "", False)
        'move bits and meta data
        If bCopy = False Then
          ' Only a real move changes the path the cached image bits are stored under; a copy
          ' leaves the source entry in place.
          dpImaging.pubCache.UpdateImagePath(sFrom, sTo)
          dpLog("In MOVEFILE: After Update Cache Path", "", False)
        End If
      End If

    Catch ex As Exception
      dpEx(ex, "Moving/Copying image file: " & sFrom, True)
      Return False
    End Try


    Try
      If File.Exists(PreviewPathFrom) Then
        dpLog("In MOVEFILE: Before Preview COPY", "", False)
        If bCopy = True Then
          ' A copy overwrites any existing preview. A move deletes the target first, because
          ' File.Move throws when the destination exists. A preview failure is logged and does not
          ' undo the image move.
          File.Copy(PreviewPathFrom, PreviewPathTo, True)
        Else
          If File.Exists(PreviewPathTo) Then File.Delete(PreviewPathTo)
          File.Move(PreviewPathFrom, PreviewPathTo)
        End If
        dpLog("In MOVEFILE: After Preview COPY", "", False)
      End If

    Catch ex As Exception
      dpEx(ex, "Error moving preview", False)
    End Try
    Try

      ' On a move, tags 1 and 2 on this image are zeroed. Priority and rotation are then written
      ' to the destination image from the loaded record.
      If bCopy = False Then
        dpLog("In MOVEFILE: Before Clear Tags", "", False)
        Call WriteTag(1, 0, "", False, True)
        Call WriteTag(2, 0, "", False, True)
        dpLog("In MOVEFILE: After Clear Tags", "", False)
      End If

      dpLog("In MOVEFILE: Before Write Tags", "", False)
      If Not (Me.Meta Is Nothing) Then
        eCode = destImage.WriteTag(1, Me.Meta.Priority, "", False, True)
        eCode = destImage.WriteTag(2, Me.Meta.Rotation, "", False, True)

      End If
      dpLog("In MOVEFILE: After Write Tags", "", False)

    Catch ex As Exception
      dpEx(ex, String.Format("Failed to write new tags for file: {0}", Me.sFullPath), False)
    End Try
    ' Stack info is carried over only under this license check, and a failure there is only
    ' logged.
    If (DP.SPLicense.IsDP6(False)) Then
      Try
        FolderStacks.MoveStackInfo(Me, destImage, bCopy)
      Catch ex As Exception
        dpEx(ex, String.Format("Failed to move stack info for: {0}", Me.sFullPath), False)
      End Try
    End If
    Return True
  End Function

#End Region

End Class
