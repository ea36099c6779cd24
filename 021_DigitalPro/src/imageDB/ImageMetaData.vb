' Maps one catalogued image file to a row of the "Images" table through XPO and holds its path,
' file dates, size, rotation, checksum and the EXIF, GPS, IPTC and XMP blocks, plus links to
' keywords, categories, scenes, subject codes, image lists, events and derived images. Rating,
' IPTC urgency and Priority are kept in step: Rating and SetUrgency each map the 1-5 scale onto
' the other two. Adding a keyword or category saves the record under MetaSaveLock and, when the
' application's IPTC sync setting is on, rewrites that tag set into the image file through the
' DPEXIF COM control. OnLoaded and OnSaving upgrade older records to CurrentVersion and refresh
' the path and extension. A shared "WriteNeeded" image list records which images need their
' metadata written back to disk.
Option Strict Off
Option Explicit On

Imports DevExpress.Xpo

Namespace imageDB
    ''' <summary>
    ''' Instances persist to the "Images" table; most creation, loading and saving goes through the
    ''' shared DPDB.dbSession.
    ''' </summary>
    <PersistentAttribute("Images")> _
    Public Class ImageMetaData
        Inherits DPBaseObject

        <Key(AutoGenerate:=True)> _
        Public OID As Integer 'Unique internal file identifier. Used as primary database key
        ''' <summary>
        ''' Unique index, at most 260 characters. It is passed through LPath.GetFullPath by the
        ''' clImage constructor, SetFullPath and OnSaving, and lowercased when OnLoaded upgrades a
        ''' record from versions 1 to 4.
        ''' </summary>
        <Size(260), Indexed(Unique:=True)> _
        Public FullPath As String
        ''' <summary>
        ''' File name only. The clImage constructor, Copy and MoveTo set it with IO.Path.GetFileName
        ''' from the full path.
        ''' </summary>
        <Indexed(Unique:=False), Size(128)> _
        Public FileTitle As String 'File name
        ''' <summary>
        ''' OnSaving sets this on every save from IO.Path.GetExtension, so it keeps the leading dot
        ''' (".jpg"). OnLoaded fills it in when it is blank.
        ''' </summary>
        <Size(32)> _
        Public FileExtension As String 'Used to lookup associated image plugins
        <Indexed(Unique:=False)> _
        Public CaptureDate As DateTime 'Capture date in UTC
        <Size(32)> _
        Public MachineName As String 'Stores the Machine name to handle multiple machine libraries
        ''' <summary>
        ''' Record layout version. A value other than CurrentVersion makes OnSaving normalise
        ''' FullPath and stamp the current version.
        ''' </summary>
        Public Version As Integer 'The version of the image that was created
        Public Height As Integer
        Public Width As Integer
        ''' <summary>
        ''' ClearCatalog resets this to 0 along with Rotation.
        ''' </summary>
        Public RawRotation As Integer
        ''' <summary>
        ''' Unsigned 64-bit length, stored as a database "numeric" column.
        ''' </summary>
        <DbType("numeric")> _
        Public FileLength As UInt64
        ''' <summary>
        ''' Key of the shared ImageList whose Images collection holds the images marked by
        ''' MarkDirty.
        ''' </summary>
        Private Const DP_DIRTY_FILE_LIST_KEY As String = "WriteNeeded"

        ''' <summary>
        ''' Not persisted, so it starts as True every time an object is created or loaded.
        ''' </summary>
        <NonPersistent()> Friend SideCar As Boolean = True

        'Adds support for a user specified file rating 
        <PersistentAttribute()> _
        Private mvar_Rating As Integer
        <DisplayName("Copyright Submitted Date"), _
        PersistentAttribute(), Indexed(Unique:=False)> _
        Public CopyrightSubmissionDate As DateTime
        ''' <summary>
        ''' The first read derives the rating from IPTC urgency, which runs opposite to it (urgency
        ''' 1 gives rating 5 and Priority 1), and sets RatingInit. Later reads return the stored
        ''' value. Example: no stored rating and urgency "2" gives Val 2, so the rating becomes 4
        ''' and Priority 2. The getter therefore can change Priority as a side effect.
        ''' </summary>
        <NonPersistent()> _
        Public Property Rating() As Integer
            Get
                ' Once RatingInit is set, IPTC changes no longer affect the value returned.
                If RatingInit Then Return mvar_Rating

                Dim iUrgency As Integer
                If Not IPTC.Urgency Is Nothing Then
                    ' Val reads only the leading number, so "3x" counts as 3, and a blank or
                    ' non-numeric urgency counts as 0.
                    iUrgency = Val(IPTC.Urgency)
                Else
                    iUrgency = 0
                End If
                ' A stored non-zero rating always wins over urgency. Urgency is translated only
                ' when the rating is still 0 and urgency is positive.
                If mvar_Rating = 0 And iUrgency > 0 Then
                    'Translate IPTC Urgency to Rating
                    Select Case iUrgency
                        Case 1
                            mvar_Rating = 5
                            Priority = 1
                        Case 2
                            mvar_Rating = 4
                            Priority = 2
                        Case 3
                            mvar_Rating = 3
                            Priority = 3
                        Case 4
                            mvar_Rating = 2
                            Priority = 4
                        Case 5
                            mvar_Rating = 1
                            Priority = 5
                        ' Urgency above 5 (for example 8) leaves the rating at 0 and Priority
                        ' unchanged.
                        Case Else
                            mvar_Rating = 0
                    End Select
                    RatingInit = True
                    Return mvar_Rating
                Else
                    RatingInit = True
                    Return mvar_Rating
                End If
            End Get
            Set(ByVal Value As Integer)
                ' Inverse mapping: rating r sets both Priority and IPTC urgency to 6 - r, so
                ' rating 5 gives urgency 1. A rating outside 1-5, including 0, is stored but
                ' leaves Priority and urgency as they were. The setter does not touch RatingInit.
                mvar_Rating = Value
                Select Case Value
                    Case 1
                        Priority = 5
                        IPTC.Urgency = 5
                    Case 2
                        Priority = 4
                        IPTC.Urgency = 4
                    Case 3
                        Priority = 3
                        IPTC.Urgency = 3
                    Case 4
                        Priority = 2
                        IPTC.Urgency = 2
                    Case 5
                        Priority = 1
                        IPTC.Urgency = 1
                End Select
            End Set
        End Property
        ''' <summary>
        ''' Persisted flag that the getter of Rating sets after its first evaluation.
        ''' </summary>
        <PersistentAttribute()> _
        Private RatingInit As Boolean

        ''' <summary>
        ''' The four metadata blocks are persisted under the names given in their attributes.
        ''' </summary>
        <PersistentAttribute("EXIF")> _
        Public EXIF As EXIFData
        <PersistentAttribute("GPS")> _
        Public GPS As GPSData
        <PersistentAttribute("IPTC")> _
        Public IPTC As IPTCData
        <PersistentAttribute("XMP")> _
        Public XMP As XMPData
        ''' <summary>
        ''' Sort key where 1 is highest and 0 means none. SortPriority maps 0 to 10 for ordering,
        ''' and OnLoaded and MetaSafeSave turn a stored 10 back into 0.
        ''' </summary>
        Public Priority As Integer
        ''' <summary>
        ''' ClearCatalog resets this to 0.
        ''' </summary>
        Public Rotation As Integer

        ''' <summary>
        ''' Layout version stamped by OnLoaded (for versions 1 to 4) and by OnSaving (for any other
        ''' version).
        ''' </summary>
        <NonPersistent()> _
        Private Shared CurrentVersion As Integer = 5

        ''' <summary>
        ''' Hash of the file, the time it was last confirmed, and its state. CheckSum is a field,
        ''' not a property, so calls such as CheckSum.SetValid change the stored value in place.
        ''' </summary>
        Public Structure CheckSumType
            ''' <summary>
            ''' Hash bytes, persisted with a size of 32.
            ''' </summary>
            <PersistentAttribute, Size(32)> _
            Public ChecksumData() As Byte
            <PersistentAttribute()> _
            Public CheckSumDate As DateTime
            <PersistentAttribute()> _
            Public CheckSumValid As CheckSumResult

            ''' <summary>
            ''' Byte-by-byte comparison. Arrays of different lengths never match. Both ChecksumData
            ''' and compareto must be non-null, because their lengths are read first.
            ''' </summary>
            Function Matches(ByVal compareto() As Byte) As Boolean
                If Not ChecksumData.Length = compareto.Length Then Return False
                Dim I As Integer
                For I = 0 To ChecksumData.Length - 1
                    If Not ChecksumData(I) = compareto(I) Then Return False
                Next
                Return True
            End Function

            ''' <summary>
            ''' CHECKSUM_NONE is set by ClearCheckSum, and SetValid sets the other two states.
            ''' </summary>
            Public Enum CheckSumResult
                CHECKSUM_NONE
                CHECKSUM_VALID
                CHECKSUM_FAILED
            End Enum

            ''' <summary>
            ''' A valid result also stamps CheckSumDate with the current local time. A failed result
            ''' keeps the previous date.
            ''' </summary>
            Public Sub SetValid(ByVal IsValid As Boolean)
                If (IsValid) Then
                    CheckSumValid = CheckSumResult.CHECKSUM_VALID
                    CheckSumDate = Now()
                Else
                    CheckSumValid = CheckSumResult.CHECKSUM_FAILED
                End If

            End Sub
        End Structure

        ''' <summary>
        ''' Persisted as a structure. SetCheckSum, GenerateChecksum and ClearCheckSum are the
        ''' members that change it.
        ''' </summary>
        <PersistentAttribute()> _
         Public CheckSum As CheckSumType

        <PersistentAttribute()> _
        Public ReplicateDate As DateTime

        ''' <summary>
        ''' Stores hash bytes computed elsewhere and marks them valid as of now.
        ''' </summary>
        Friend Sub SetCheckSum(ByVal pCheckSumData() As Byte)
            CheckSum.ChecksumData = pCheckSumData
            CheckSum.SetValid(True)
        End Sub

        ''' <summary>
        ''' Stores the urgency string as given, then maps "1" to "5" onto Rating 5 to 1 and Priority
        ''' 1 to 5. The Rating setter then writes the urgency again in its own form. Any other
        ''' string, such as " 2" or "", sets Rating and Priority to 0. Priority is set explicitly
        ''' because a rating of 0 leaves it untouched in the setter.
        ''' </summary>
        Friend Sub SetUrgency(ByVal sUrgency As String)
            IPTC.Urgency = sUrgency
            Select Case sUrgency
                Case "1"
                    Rating = 5
                    Priority = 1
                Case "2"
                    Rating = 4
                    Priority = 2
                Case "3"
                    Rating = 3
                    Priority = 3
                Case "4"
                    Rating = 2
                    Priority = 4
                Case "5"
                    Rating = 1
                    Priority = 5
                Case Else
                    Rating = 0
                    Priority = 0
            End Select
        End Sub

        ''' <summary>
        ''' True when Make, Model or DateTime is set. When all three are Nothing, it is still true
        ''' if shutter speed, f-stop or exposure compensation has a non-zero denominator, which is
        ''' how an assigned rational is recognised here. Both routes to the label return True.
        ''' </summary>
        Friend Function HasEXIF() As Boolean
            If EXIF.Make Is Nothing AndAlso EXIF.Model Is Nothing AndAlso EXIF.DateTime Is Nothing Then
                If EXIF.ShutterSpeed.Denominator <> 0 Then
                    GoTo HasEXIF
                ElseIf EXIF.FStop.Denominator <> 0 Then
                    GoTo HasEXIF
                ElseIf EXIF.EComp.Denominator <> 0 Then
                    GoTo HasEXIF
                Else
                    Return False
                End If
            End If
            Return True
HasEXIF:
            Return True
        End Function

        ''' <summary>
        ''' Puts images with no priority (0) at 10, after every priority from 1 to 5.
        ''' </summary>
        <NonPersistent()> _
        Public ReadOnly Property SortPriority() As Integer
            Get
                If Priority = 0 Then
                    Return 10
                Else
                    Return Priority
                End If
            End Get
        End Property

        ''' <summary>
        ''' Set once by Scrub from configuration or test mode, and never cleared.
        ''' </summary>
        <NonPersistent()> _
        Private bViewOfflineFiles As Boolean = False
        ''' <summary>
        ''' True when the file exists. If the file is gone but its folder exists, the record is
        ''' deleted through CleanDelete and the result is False. If the folder is also gone, the
        ''' record is kept, and the result is True only when offline viewing is enabled. Otherwise
        ''' the function falls through to its default of False without deleting. Errors are reported
        ''' and also give False.
        ''' </summary>
        Friend Function Scrub() As Boolean
            ' A Static local in an instance method is kept per object, so each image reads the
            ' setting once, on its own first call.
            Static bConfigRead As Boolean = False
            Dim sValues() As String
            Try
                If Not bConfigRead Then
                    sValues = System.Configuration.ConfigurationManager.AppSettings.GetValues("view_offline_images")
                    ' Only the first "view_offline_images" value is read, compared
                    ' case-insensitively with "true". Test mode turns the option on regardless.
                    If (Not sValues Is Nothing AndAlso Not sValues(0) Is Nothing AndAlso LCase(sValues(0)) = "true") OrElse dpIsTEST() Then
                        bViewOfflineFiles = True
                    End If
                    bConfigRead = True
                End If
                If System.IO.File.Exists(FullPath) Then
                    Return True
                Else
                    'Delete Meta Information
                    Try
                        ' An existing parent folder with the file missing is taken as a real
                        ' deletion. A missing folder may be an unavailable drive, so the metadata
                        ' is left alone.
                        If System.IO.Directory.Exists(System.IO.Path.GetDirectoryName(FullPath)) Then
                            dpLog("Found missing file: " & FullPath, "", True)
                            CleanDelete(True)
                            Return False
                        ElseIf bViewOfflineFiles Then
                            'Keep the meta data around
                            Return True
                        End If
                    Catch ex As Exception
                        DPEx(ex, "Error deleting metadata for missing image: " & FullPath, False)
                    End Try
                End If
            Catch ex As Exception
                DPEx(ex, "Failed to scrub image", False)
            End Try
        End Function

        ''' <summary>
        ''' Builds an ImageMetaStruct in DPDB.dbSession and copies every XPO member of this class
        ''' onto the member of the same name on the new object, using metadata from a fresh
        ''' ReflectionDictionary. ObjectType is skipped. Any failure during the copy is reported and
        ''' returns Nothing.
        ''' </summary>
        Friend Function CopyData() As ImageMetaStruct
            Dim cNewImage As New ImageMetaStruct(DPDB.dbSession)

            Dim xpiDictionary As New DevExpress.Xpo.Metadata.ReflectionDictionary()
            Dim xpiSMeta As DevExpress.Xpo.Metadata.XPClassInfo = xpiDictionary.GetClassInfo(Me.GetType)
            Dim xpiDMeta As DevExpress.Xpo.Metadata.XPClassInfo = xpiDictionary.GetClassInfo(cNewImage.GetType)
            Try
                For Each memInfo As DevExpress.Xpo.Metadata.XPMemberInfo In xpiSMeta.Members
                    Dim S As String = memInfo.Name
                    If S <> "ObjectType" Then
                        xpiDMeta.GetMember(S).SetValue(cNewImage, memInfo.GetValue(Me))
                    End If
                Next
                Return cNewImage
            Catch ex As Exception
                DPEx(ex, "Failure Copying Image MetaData to new Structure", True)
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Drops the hash, resets the state to NONE and records when it was cleared.
        ''' </summary>
        Friend Sub ClearCheckSum()
            CheckSum.ChecksumData = Nothing
            CheckSum.CheckSumDate = Now
            CheckSum.CheckSumValid = CheckSumType.CheckSumResult.CHECKSUM_NONE
        End Sub

        ''' <summary>
        ''' Hashes the file at FullPath through dpFolder.CreateCheckSum. A null hash means failure:
        ''' it is logged, returns False and leaves the existing checksum as it was.
        ''' </summary>
        Friend Function GenerateChecksum() As Boolean
            Dim hash() As Byte
            dpLog("Generating Checksum for file: " & FullPath, "", True)
            hash = dpFolder.CreateCheckSum(FullPath)
            If hash Is Nothing Then
                dpLog("Failed Generating Checksum for file: " & FullPath, "", True)
                Return False
            Else
                CheckSum.ChecksumData = hash
                CheckSum.CheckSumDate = Now
                CheckSum.SetValid(True)
                dpLog("Finished Generating Checksum for file: " & FullPath, "", True)
                Return True
            End If
        End Function

        ''' <summary>
        ''' MemberwiseClone copies field values, so the IPTC, GPS and XMP blocks are replaced with
        ''' their own Copy results. Keyword and category links are then added again, the key is
        ''' reset and an optional new path and title are applied. MetaSafeSave(True) then saves and
        ''' reloads the clone before it is returned.
        ''' </summary>
        Friend Function Copy(Optional ByVal sDestination As String = "") As ImageMetaData
            Dim cCopy As ImageMetaData
            cCopy = MemberwiseClone()
            cCopy.IPTC = IPTC.Copy
            cCopy.GPS = GPS.Copy
            cCopy.XMP = XMP.Copy
            ' The clone's association lists start empty: it is linked to the source's keywords and categories.
            cCopy.PopulateKeywords(Keywords)
            cCopy.PopulateCategories(Categories)
            cCopy.OID = -1
            ' With no destination, the clone keeps the source's FullPath and FileTitle.
            If sDestination <> "" Then
                cCopy.SetFullPath(sDestination)
                cCopy.FileTitle = IO.Path.GetFileName(sDestination)
            End If

            cCopy.MetaSafeSave(True)
            Return cCopy
        End Function

        ''' <summary>
        ''' Uses the shared DPDB.dbSession. All three constructors run BaseNew after the base
        ''' constructor, so the metadata blocks exist before any field is read.
        ''' </summary>
        Public Sub New()
            MyBase.New(DPDB.dbSession)
            BaseNew(Me.Session)
        End Sub

        Public Sub New(ByVal pSession As Session)
            MyBase.New(pSession)
            BaseNew(pSession)
        End Sub

        ''' <summary>
        ''' Takes FullPath and FileTitle from the clImage's sFullPath, with the path passed through
        ''' LPath.GetFullPath.
        ''' </summary>
        Public Sub New(ByVal pSession As Session, ByVal tImage As clImage)
            MyBase.New(pSession)
            BaseNew(pSession)
            FullPath = LPath.GetFullPath(tImage.sFullPath)
            FileTitle = IO.Path.GetFileName(tImage.sFullPath)
        End Sub

        ''' <summary>
        ''' Gives a new object blank IPTC text fields and a fresh XMP block whose DocumentID,
        ''' DP_DocumentID and InstanceID share one UUID. GPS rationals are set to 0/1. The decimal
        ''' GPS coordinates are then split into integer degrees and minutes over 100000.
        ''' </summary>
        Private Sub BaseNew(ByVal pSession As Session)
            IPTC = New IPTCData()
            IPTC.Object_Name = ""
            IPTC.Urgency = ""
            IPTC.Category = ""
            IPTC.Special_Instructions = ""
            IPTC.Creation_Date = ""
            IPTC.Creation_Time = ""
            IPTC.Originating_Program = ""
            IPTC.Byline = ""
            IPTC.ByTitle = ""
            IPTC.City = ""
            IPTC.State = ""
            IPTC.Country_0 = ""
            IPTC.Country_1 = ""
            IPTC.Transref = ""
            IPTC.Headline = ""
            IPTC.Credit = ""
            IPTC.Source = ""
            IPTC.Caption = ""
            IPTC.Caption_Writer = ""
            IPTC.Copyright = ""
            XMP = New XMPData()
            dbUtilities.InitData(XMP)
            Dim sUUID As String = clXMP.MakeUUID()
            XMP.DocumentID = sUUID
            XMP.DP_DocumentID = sUUID
            XMP.InstanceID = sUUID
            ' The GPSInfo objects are created first because the following lines assign into their
            ' Degrees, Minutes and Seconds rationals.
            GPS.lGPSLattitude = New exifCode.GPSInfo()
            GPS.lGPSLongitude = New exifCode.GPSInfo()
            GPS.lGPSAltitude.Numerator = 0
            GPS.lGPSAltitude.Denominator = 1
            GPS.lGPSLattitude.Degrees.Numerator = 0
            GPS.lGPSLattitude.Degrees.Denominator = 1
            GPS.lGPSLattitude.Minutes.Numerator = 0
            GPS.lGPSLattitude.Minutes.Denominator = 1
            GPS.lGPSLattitude.Seconds.Numerator = 0
            GPS.lGPSLattitude.Seconds.Denominator = 1
            GPS.lGPSLongitude.Degrees.Numerator = 0
            GPS.lGPSLongitude.Degrees.Denominator = 1
            GPS.lGPSLongitude.Minutes.Numerator = 0
            GPS.lGPSLongitude.Minutes.Denominator = 1
            GPS.lGPSLongitude.Seconds.Numerator = 0
            GPS.lGPSLongitude.Seconds.Denominator = 1
            GPS.lGPSAltitude.Numerator = 0
            GPS.lGPSAltitude.Denominator = 1
            Try
                ' Example: 45.5125 gives degrees Int = 45 and minutes 0.5125 × 60 = 30.75, stored
                ' as 3075000/100000. For -45.5125, Ceiling gives -45 and the absolute fraction
                ' gives the same minutes, so only the degrees carry the sign. Seconds stay 0/1.
                If GPS.GPSLatitude > 0 Then
                    GPS.lGPSLattitude.Degrees.Numerator = CInt(Int(GPS.GPSLatitude))
                    GPS.lGPSLattitude.Minutes.Numerator = CInt(Math.Abs(GPS.GPSLatitude - Int(GPS.GPSLatitude)) * 60 * 100000)
                Else
                    GPS.lGPSLattitude.Degrees.Numerator = CInt(Math.Ceiling(GPS.GPSLatitude))
                    GPS.lGPSLattitude.Minutes.Numerator = CInt(Math.Abs(GPS.GPSLatitude - Math.Ceiling(GPS.GPSLatitude)) * 60 * 100000)
                End If
                GPS.lGPSLattitude.Minutes.Denominator = 100000
                If GPS.GPSLongitude > 0 Then
                    GPS.lGPSLongitude.Degrees.Numerator = CInt(Int(GPS.GPSLongitude))
                    GPS.lGPSLongitude.Minutes.Numerator = CInt(Math.Abs(GPS.GPSLongitude - Int(GPS.GPSLongitude)) * 60 * 100000)
                Else
                    GPS.lGPSLongitude.Degrees.Numerator = CInt(Math.Ceiling(GPS.GPSLongitude))
                    GPS.lGPSLongitude.Minutes.Numerator = CInt(Math.Abs(GPS.GPSLongitude - Math.Ceiling(GPS.GPSLongitude)) * 60 * 100000)
                End If
                GPS.lGPSLongitude.Minutes.Denominator = 100000
                ' CInt rounds half to even, so an altitude of 12.5 is stored as 12/1.
                GPS.lGPSAltitude.Numerator = CInt(GPS.GPSAltitude)
            Catch ex As Exception
                DPEx(ex, "Failed to read GPS data", False)
            End Try
        End Sub

        ''' <summary>
        ''' Compares trimmed, upper-cased EXIF make, model and camera version with the arguments. An
        ''' empty argument matches anything, so IsCamera("canon", "") accepts a Make of " Canon ".
        ''' </summary>
        Friend Function IsCamera(ByVal MatchMake As String, ByVal MatchModel As String, Optional ByVal MatchVersion As String = "") As Boolean
            If MatchMake <> "" Then
                If UCase(Trim(EXIF.Make)) <> UCase(Trim(MatchMake)) Then Return False
            End If
            If MatchModel <> "" Then
                If UCase(Trim(EXIF.Model)) <> UCase(Trim(MatchModel)) Then Return False
            End If
            If MatchVersion <> "" Then
                If UCase(Trim(EXIF.CameraVersion)) <> UCase(Trim(MatchVersion)) Then Return False
            End If
            Return True
        End Function

        ''' <summary>
        ''' XPO delayed holder. UserCustomData is loaded from the database only when first accessed.
        ''' </summary>
        Private dUserData As New XPDelayedProperty()

        ''' <summary>
        ''' Aggregated association, so XPO treats the UserData record as owned by this image.
        ''' </summary>
        <Aggregated(), Association("ImageMetaData_dUserData"), PersistentAttribute(), Delayed("dUserData")> _
        Public Property UserCustomData() As UserData
            Get
                Return dUserData.Value
            End Get
            Set(ByVal Value As UserData)
                dUserData.Value = Value
            End Set
        End Property

        <DisplayName("File Modified UTC"), _
        Indexed(Unique:=False)> _
        Public FileModifiedUTC As Date 'Last Modified Date in UTC
        ''' <summary>
        ''' Local-time counterpart of FileModifiedUTC. UpdateFileDate and AddCategoryToImage set
        ''' both from the same time.
        ''' </summary>
        <DisplayName("File Modified Date"), _
        Indexed(Unique:=False)> _
        Public FileModifiedLocal As Date 'Last Modified Date (used for change detection and sorting)
        <DisplayName("Date File Created"), _
        Indexed(Unique:=False)> _
        Public FileCreated As Date

        ''' <summary>
        ''' Images derived from this one. The other end of the association is OriginalImage on each
        ''' derived image.
        ''' </summary>
        <Association("OriginalImage", GetType(ImageMetaData))> _
       Public ReadOnly Property ProcessedImages() As XPCollection
            Get
                Return MyBase.GetCollection("ProcessedImages")
            End Get
        End Property
        ''' <summary>
        ''' The image this one was derived from. CleanDelete clears it before saving.
        ''' </summary>
        <Association("OriginalImage")> _
        Public OriginalImage As ImageMetaData

        ''' <summary>
        ''' Lists this image belongs to. The shared "WriteNeeded" list of dirty images is one of
        ''' these.
        ''' </summary>
        <Association("ImageListLinks", GetType(ImageList))> _
        Public ReadOnly Property ImageLists() As XPCollection
            Get
                Return MyBase.GetCollection("ImageLists")
            End Get
        End Property

        <Association("ImageKeywords", GetType(Keyword))> _
        Public ReadOnly Property Keywords() As XPCollection
            Get
                Return MyBase.GetCollection("Keywords")
            End Get
        End Property

        ''' <summary>
        ''' Adds each keyword of another collection, for example the source's in Copy. Each goes
        ''' through DPDB.ThreadSafe(…, False), as all keyword, category and event adds in this class
        ''' do, and no duplicate check is made.
        ''' </summary>
        Public Sub PopulateKeywords(ByVal fromCollection As XPCollection)
            Dim cKeyword As Keyword
            For Each cKeyword In fromCollection
                Keywords.Add(DPDB.ThreadSafe(cKeyword, False))
            Next
        End Sub

        ''' <summary>
        ''' Same as PopulateKeywords, for categories.
        ''' </summary>
        Public Sub PopulateCategories(ByVal fromCollection As XPCollection)
            For Each cCategory As Category In fromCollection
                Categories.Add(DPDB.ThreadSafe(cCategory, False))
            Next
        End Sub

        <Association("ImageCategories", GetType(Category))> _
       Public ReadOnly Property Categories() As XPCollection
            Get
                Return MyBase.GetCollection("Categories")
            End Get
        End Property

        ''' <summary>
        ''' Aggregated, so XPO treats the events as owned by this image. CleanDelete clears it
        ''' before deleting.
        ''' </summary>
        <Aggregated(), Association("ImageEvents", GetType(DPEvent))> _
       Public ReadOnly Property EventLog() As XPCollection
            Get
                Return MyBase.GetCollection("EventLog")
            End Get
        End Property


        ''' <summary>
        ''' Exact comparison of dpExt's result with lowercase "cr2" without a dot, unlike
        ''' FileExtension, which keeps the dot. Errors are reported and give False.
        ''' </summary>
        Friend Function IsCR2() As Boolean
            Try
                If dpExt(FullPath) = "cr2" Then
                    Return True
                Else
                    Return False
                End If
            Catch ex As Exception
                DPEx(ex, "Failed to get extension", False)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Cached per process, and shared by every image, so all of them add to and remove from one
        ''' list object.
        ''' </summary>
        <NonPersistent()> Private Shared mvar_DirtyFileList As ImageList = Nothing

        ''' <summary>
        ''' Fetches the "WriteNeeded" list from DPDB.dbSession by key and creates it only when
        ''' absent. Force re-reads it even when a cached reference exists.
        ''' </summary>
        Friend Shared ReadOnly Property DirtyFileCollection(ByVal Force As Boolean) As ImageList
            Get
                'Shared member to keep track of the collection reference used in this session
                If Force OrElse mvar_DirtyFileList Is Nothing Then
                    mvar_DirtyFileList = DPDB.dbSession.GetObjectByKey(GetType(ImageList), DP_DIRTY_FILE_LIST_KEY)
                    If mvar_DirtyFileList Is Nothing Then
                        'Note that if this collection is created twice, it will throw an error from Xpo
                        mvar_DirtyFileList = New ImageList(DPDB.dbSession, DP_DIRTY_FILE_LIST_KEY)
                    End If
                End If

                Return mvar_DirtyFileList
            End Get
        End Property

        ''' <summary>
        ''' Removes this image from the dirty list, without saving. Only the first lookup honours
        ''' Force, and the later ones reuse that reference. Nothing is removed from an empty list.
        ''' Errors are reported, not raised.
        ''' </summary>
        Friend Sub MarkClean(ByVal Force As Boolean)
            ' Thread protection is in top methods
            Try
                If Not DirtyFileCollection(Force) Is Nothing AndAlso (DirtyFileCollection(False).Images.Count > 0) Then
                    DirtyFileCollection(False).Images.Remove(Me)
                End If
            Catch ex As Exception
                DPEx(ex, "Error removing Image: " & FullPath & " from dirty file list.", False)
            End Try
        End Sub

        ''' <summary>
        ''' Adds this image to the dirty list. When the "XMPWriteSideCar" option is on, it also
        ''' stamps XMP.XMPFileDateUTC with the current UTC time and saves the record, reporting a
        ''' failed save and carrying on.
        ''' </summary>
        Friend Sub MarkDirty(ByVal Force As Boolean)
            ' MetaSaveLock is in top methods
            Try
                If Not DirtyFileCollection(Force) Is Nothing Then
                    DirtyFileCollection(False).Images.Add(Me)
                    If GetOption("XMPWriteSideCar", "False") Then
                        XMP.XMPFileDateUTC = DateTime.UtcNow
                        Try
                            Save()
                        Catch ex As Exception
                            DPEx(ex, "Failed to save updated XMP write date", False)
                        End Try
                    End If
                End If
            Catch ex As Exception
                DPEx(ex, "Error adding Image: " & FullPath & " to dirty file list.", False)
            End Try
        End Sub

        ''' <summary>
        ''' Loading is done by clXMP.LoadXMP on this object, and its result is passed back.
        ''' </summary>
        Friend Function LoadXMP(ByVal MetaPath As String, ByVal HasXMP As String, ByVal Force As Boolean) As Boolean
            Return clXMP.LoadXMP(Me, MetaPath, HasXMP, Force)
        End Function

        ''' <summary>
        ''' Writing is done by exifCode.WriteMetaDataToFile on this object, and its result is passed
        ''' back.
        ''' </summary>
        Friend Function WriteToFile(ByVal bBatch As Boolean, ByVal bSync As Boolean) As Boolean
            Return exifCode.WriteMetaDataToFile(Me, bBatch, bSync)
        End Function

        ''' <summary>
        ''' Resets EXIF, IPTC and GPS to new empty blocks, sets both rotations to 0 and drops the
        ''' user data. XMP, path and associations are kept, and nothing is saved.
        ''' </summary>
        Friend Sub ClearCatalog()
            EXIF = New EXIFData()
            IPTC = New IPTCData()
            GPS = New GPSData()
            Rotation = 0
            RawRotation = 0
            UserCustomData = Nothing
        End Sub

        ''' <summary>
        ''' Adds each keyword by name and path with bWrite False, so the image file is not
        ''' rewritten. bSave stays True, so each new keyword saves the record.
        ''' </summary>
        Friend Sub UpdateKeywords(ByVal KeywordList As XPCollection)
            Dim I As Integer
            Dim tKeyword As Keyword
            For I = 0 To KeywordList.Count - 1
                tKeyword = KeywordList(I)
                AddKeywordByName(tKeyword.KeywordName, tKeyword.FullPath, False, True)
            Next
        End Sub

        ''' <summary>
        ''' Like UpdateKeywords, but with bSave False, so new categories are linked without saving
        ''' the image here.
        ''' </summary>
        Friend Sub UpdateCategories(ByVal CategoryList As XPCollection)
            Dim I As Integer
            Dim tCategory As Category
            For I = 0 To CategoryList.Count - 1
                tCategory = CategoryList(I)
                AddCategoryByName(tCategory.CategoryName, tCategory.FullPath, False, False)
            Next
        End Sub

        '-------------------------------------------------
        '   Function Name:      AddKeywordByName
        '
        '   Inputs:             Keyword, fullpath of keyword
        '
        '   Description:
        '       Add the keyword to the Keyword collectionbased on the string.
        '-------------------------------------------------

        Friend Sub AddKeywordByName(ByVal sKeyword As String, ByVal sFullPath As String, Optional ByVal bWrite As Boolean = True, Optional ByVal bSave As Boolean = True)
            ' Skips the call when both arguments are empty. A blank name is taken from the text
            ' after the last backslash: "Places\Europe\Paris" gives "Paris". Nothing is added if a
            ' linked keyword already has the same FullPath. Otherwise ancestor keywords are
            ' created through AddKeywordPath, the keyword is created with its parent folder path,
            ' and it is passed to AddKeyword.
            Dim bFound As Boolean
            If sKeyword = "" And sFullPath = "" Then Exit Sub
            If sKeyword = "" Then
                Dim pos As Integer
                pos = sFullPath.LastIndexOf("\")
                ' A backslash at position 0 (such as "\Paris") is not treated as a separator, so
                ' the whole trimmed path becomes the name.
                If pos > 0 Then
                    sKeyword = Trim(sFullPath.Substring(pos + 1))
                    If sKeyword = vbNullString Or sKeyword = "" Then Exit Sub
                Else
                    sKeyword = Trim(sFullPath)
                End If
            End If
            sKeyword = Trim(sKeyword)
            For Each tKeyword As Keyword In Keywords
                If tKeyword.FullPath = sFullPath Then bFound = True
            Next
            If bFound = False Then
                Try
                    Dim pKeyword As Keyword
                    ' A keyword is created only after every ancestor level has been created
                    ' without error.
                    If AddKeywordPath(sKeyword, sFullPath) Then
                        pKeyword = DPDB.CreateKeyword(sKeyword, sFullPath, IO.Path.GetDirectoryName(sFullPath), False, False)
                        If Not pKeyword Is Nothing Then
                            AddKeyword(pKeyword, bWrite, bSave)
                        End If
                    End If
                Catch ex As Exception
                    DPEx(ex, "Error saving new category!", True)
                End Try
            End If
        End Sub

        '-------------------------------------------------
        '   Function Name:      AddEvent
        '
        '   Inputs:             Event object
        '
        '   Description:
        '       Add the event to the EventLog collection and save ImageMetaData.
        '-------------------------------------------------

        Friend Sub AddEvent(ByVal tEvent As DPEvent)
            ' The save happens under MetaSaveLock, like every image save in this class, so a link
            ' added from one thread is not saved while another thread is saving.
            SyncLock MetaSaveLock
                EventLog.Add(DPDB.ThreadSafe(tEvent, False))
                Save()
            End SyncLock
        End Sub

        '-------------------------------------------------
        '   Function Name:      AddCategory
        '
        '   Inputs:             Category object
        '
        '   Description:
        '       Add the category to the Category collectionbased on the string.
        '-------------------------------------------------

        Friend Sub AddCategory(ByVal cCat As Category, Optional ByVal bWrite As Boolean = True, Optional ByVal bSave As Boolean = True)
            ' A null category or one with a blank name is ignored. The link and optional save
            ' happen under the lock, and the file is written afterwards, outside it, only when the
            ' image has a path, bWrite is set and IPTC sync is on.
            If cCat Is Nothing OrElse cCat.CategoryName = vbNullString OrElse cCat.CategoryName = "" Then Exit Sub

            SyncLock MetaSaveLock
                Categories.Add(DPDB.ThreadSafe(cCat, False))
                If bSave Then Save()
            End SyncLock

            If Not FullPath Is Nothing AndAlso FullPath <> "" AndAlso bWrite AndAlso DPAppSettings.bIPTCSync Then
                AddCategoryToImage(cCat)
            End If
        End Sub

        '-------------------------------------------------
        '   Function Name:      AddKeyword
        '
        '   Inputs:             Keyword object
        '
        '   Description:
        '       Add the keyword to the Keyword collection.
        '-------------------------------------------------

        Friend Sub AddKeyword(ByVal cKey As Keyword, Optional ByVal bWrite As Boolean = True, Optional ByVal bSave As Boolean = True)
            ' Same rules as AddCategory, for keywords, with the file written through
            ' AddKeywordToImage.
            If cKey Is Nothing OrElse cKey.KeywordName = vbNullString OrElse cKey.KeywordName = "" Then Exit Sub

            SyncLock MetaSaveLock
                Keywords.Add(DPDB.ThreadSafe(cKey, False))
                If bSave Then Save()
            End SyncLock

            If Not FullPath Is Nothing AndAlso FullPath <> "" AndAlso bWrite AndAlso DPAppSettings.bIPTCSync Then
                AddKeywordToImage(cKey)
            End If
        End Sub

        '-------------------------------------------------
        '   Function Name:      RemoveKeyword
        '
        '   Inputs:             Keyword object, save and metadata write flags
        '
        '   Description:
        '       Remove the keyword from the Keyword collection
        '-------------------------------------------------

        Friend Sub RemoveKeyword(ByRef cKeyword As Keyword, Optional ByVal bWrite As Boolean = True, Optional ByVal bSave As Boolean = True)
            ' Enumerates a snapshot, because Keywords is changed inside the loop. Matching is by
            ' name, so every linked keyword with that name is removed, whatever its path. Each
            ' match triggers its own save and file rewrite.
            For Each pKey As Keyword In New System.Collections.ArrayList(Keywords)
                If pKey.KeywordName = cKeyword.KeywordName Then
                    Keywords.Remove(DPDB.ThreadSafe(pKey, False))
                    If bSave Then
                        SyncLock MetaSaveLock
                            Save()
                        End SyncLock
                    End If

                    If bWrite AndAlso DPAppSettings.bIPTCSync Then
                        ' Rewrites the keyword set of this image into the file. Because it runs
                        ' after the removal, the removed keyword is no longer in that set.
                        UpdateKeywordsInImage(cKeyword)
                    End If
                End If
            Next
        End Sub

        '-------------------------------------------------
        '   Function Name:      AddCategoryToImage
        '
        '   Inputs:             Category to add
        '
        '   Description:
        '       Write a category to an image file
        '-------------------------------------------------

        Private Function AddCategoryToImage(ByVal tCat As Category) As Boolean
            ' Needs a non-blank IPTCCategoryPath and name. The file is opened with the COM
            ' control, where 0 means it could not open. All of this image's categories, not only
            ' tCat, are written through exifCode.IPTCUpdateCategories, and the file is saved.
            If tCat.IPTCCategoryPath = vbNullString OrElse Trim(tCat.IPTCCategoryPath) = "" OrElse tCat.CategoryName = "" Then Return False

            Dim iExif As New DPEXIFLib.DPEXIFCtrlClass()
            Dim bOpened As Integer
            Try
                bOpened = iExif.Open(FullPath)
                If bOpened = 0 Then
                    dpLog("Unable to open image: " & FullPath & " for adding category", "", False)
                    Return False
                End If
                exifCode.IPTCUpdateCategories(iExif, Me, False, False, False, Nothing)
                Dim tSave As Date
                tSave = exifCode.IPTCSaveFile(iExif, FullPath)
                ' A non-empty save time is copied into both modified-date fields, keeping the
                ' catalog's change-detection date in step with the file just written.
                If tSave <> Nothing Then
                    FileModifiedLocal = tSave
                    FileModifiedUTC = tSave.ToUniversalTime()
                End If
            Catch ex As Exception
                DPEx(ex, "Error ardding category to image: " & FullPath, False)
            Finally
                iExif.Close()
                ' Com Hygeinie
                FreeCOM(iExif)
            End Try
        End Function

        '-------------------------------------------------
        '   Function Name:      AddKeywordToImage
        '
        '   Inputs:             Keyword to add
        '
        '   Description:
        '       Write a keyword to an image file
        '-------------------------------------------------

        Private Function AddKeywordToImage(ByVal tKey As Keyword) As Boolean

            ' Same flow as AddCategoryToImage for the full keyword set, except that the file dates
            ' are not updated after the save.
            If tKey.KeywordName = vbNullString OrElse tKey.KeywordName = "" Then Return False

            Dim iExif As New DPEXIFLib.DPEXIFCtrlClass()
            Dim bOpened As Integer
            Try
                bOpened = iExif.Open(FullPath)
                If bOpened = 0 Then
                    dpLog("Unable to open image: " & FullPath & " for adding category", "", False)
                    Return False
                End If
                exifCode.IPTCUpdateKeywords(iExif, Me, False, False, False, Nothing)
                exifCode.IPTCSaveFile(iExif, FullPath)
            Catch ex As Exception
                DPEx(ex, "Error ardding category to image: " & FullPath, False)
            Finally
                iExif.Close()
                FreeCOM(iExif)
            End Try

        End Function

        ' This function will write all the keywords associated with an image to the image
        ' metadata
        Private Sub UpdateKeywordsInImage(ByVal tKeyword As Keyword)
            ' Starts as Nothing so that Finally closes and releases the control only when it was
            ' created.
            Dim iExif As DPEXIFLib.DPEXIFCtrl = Nothing
            Try
                iExif = New DPEXIFLib.DPEXIFCtrlClass()
                Dim bOpened As Integer
                bOpened = iExif.Open(FullPath)
                If bOpened = 0 Then
                    dpLog("Unable to open image: " & FullPath & " for changing keywords.", "", False)
                    Exit Sub
                End If
                exifCode.IPTCUpdateKeywords(iExif, Me, False, False, False, Nothing)
                exifCode.IPTCSaveFile(iExif, FullPath)
            Catch ex As Exception
                DPEx(ex, "Failed to update Keywords in image: " & FullPath, False)
            Finally
                If Not iExif Is Nothing Then
                    iExif.Close()
                    FreeCOM(iExif)
                End If
            End Try
        End Sub

        '-------------------------------------------------
        '   Function Name:      AddEventByName
        '
        '   Inputs:             String of Event Name, Event Type, and Event Date
        '
        '   Description:
        '       Add the Event to the image EventLog collectionbased on the string.
        '-------------------------------------------------

        Friend Sub AddEventByName(ByVal sEvent As String, ByVal sType As String, ByVal dDate As DateTime)
            ' Skips blank names and events whose name is already in EventLog. A new event is
            ' created in DPDB.dbSession, saved, then linked through AddEvent. AddEvent takes
            ' MetaSaveLock again, and SyncLock lets the thread that already holds a lock enter it
            ' again.
            Dim bFound As Boolean
            If sEvent = "" Then Exit Sub
            Try
                For Each tEvent As DPEvent In EventLog
                    If tEvent.EventName = sEvent Then bFound = True
                Next
                If bFound = False Then
                    Dim pEvent As DPEvent
                    Try
                        pEvent = New DPEvent(DPDB.dbSession(), sEvent)
                        pEvent.EventType = sType
                        pEvent.EventDate = dDate
                        SyncLock MetaSaveLock
                            pEvent.Save()
                            AddEvent(pEvent)
                        End SyncLock
                    Catch ex As Exception
                        DPEx(ex, "Error saving new event. There might already be one of the same name", False)
                    End Try
                End If
            Catch ex As Exception
                DPEx(ex, "Failed to add event: " & sEvent, False)
            End Try
        End Sub

        '-------------------------------------------------
        '   Function Name:      AddCategoryByName
        '
        '   Inputs:             String of new category
        '
        '   Description:
        '       Add the category to the image Category collectionbased on the string.
        '-------------------------------------------------

        Friend Sub AddCategoryByName(ByVal sCategory As String, ByVal sFullPath As String, Optional ByVal bWrite As Boolean = True, Optional ByVal bSave As Boolean = True)
            Dim bFound As Boolean
            ' Name derivation and the duplicate check by FullPath follow AddKeywordByName. Unlike
            ' keywords, a category already stored under sFullPath is reused instead of being
            ' created.
            If sCategory = "" And sFullPath = "" Then Exit Sub
            If sCategory = "" Then
                Dim pos As Integer
                pos = sFullPath.LastIndexOf("\")
                If pos > 0 Then
                    sCategory = Trim(sFullPath.Substring(pos + 1))
                    If sCategory = vbNullString Or sCategory = "" Then Exit Sub
                Else
                    sCategory = Trim(sFullPath)
                End If
            End If
            For Each tCategory As Category In Categories
                If tCategory.FullPath = sFullPath Then bFound = True
            Next
            If bFound = False Then
                Try
                    'Changed to allow the creation of path categories while updating image meta
                    If AddCategoryPath(sCategory, sFullPath) Then
                        Dim pCategory As Category
                        ' Reusing a stored category sets bSave to False, so the image is linked
                        ' but not saved here.
                        If Not DPDB.dbSession.GetObjectByKey(GetType(Category), sFullPath) Is Nothing Then
                            pCategory = DirectCast(DPDB.dbSession.GetObjectByKey(GetType(Category), sFullPath), Category)
                            bSave = False
                        Else
                            pCategory = DPDB.CreateCategory(sCategory, sFullPath, IO.Path.GetDirectoryName(sFullPath), False)
                        End If
                        If Not pCategory Is Nothing Then
                            AddCategory(pCategory, bWrite, bSave)
                        End If
                    End If
                Catch ex As Exception
                    DPEx(ex, "Error saving new category!", True)
                End Try
            End If
        End Sub


        '-------------------------------------------------
        '   Function Name:      AddCategoryPath
        '
        '   Inputs:             String of new category path
        '
        '   Description:
        '       Internal function to check if the path exists and create it if not
        '-------------------------------------------------

        Private Function AddCategoryPath(ByVal sCategory As String, ByVal sFullPath As String) As Boolean
            ' Walks up the parent folders of the path and creates a category for each level.
            ' "People\Family\Kids" creates "Family" (key "People\Family", parent "People"), then
            ' "People" with an empty parent. The loop stops when GetDirectoryName returns "" or
            ' Nothing. A root such as "C:\" has an empty file name and is skipped.
            Dim sTemp As String = Nothing
            Try
                sTemp = IO.Path.GetDirectoryName(sFullPath)
                While Not sTemp Is Nothing AndAlso sTemp <> ""
                    If IO.Path.GetFileName(sTemp) <> "" Then DPDB.CreateCategory(IO.Path.GetFileName(sTemp), sTemp, IO.Path.GetDirectoryName(sTemp), False)
                    sTemp = IO.Path.GetDirectoryName(sTemp)
                End While
                Return True
            Catch ex As Exception
                DPEx(ex, "Failed to get path component from: " & sTemp, False)
                Return False
            End Try
        End Function

        '-------------------------------------------------
        '   Function Name:      AddKeywordPath
        '
        '   Inputs:             String of new keyword path
        '
        '   Description:
        '       Internal function to check if the path exists and create it if not
        '-------------------------------------------------

        Private Function AddKeywordPath(ByVal sKeyword As String, ByVal sFullPath As String) As Boolean
            ' Same walk as AddCategoryPath, creating keywords for each ancestor level.
            Dim sTemp As String = Nothing
            Try
                sTemp = IO.Path.GetDirectoryName(sFullPath)
                While Not sTemp Is Nothing AndAlso sTemp <> ""
                    If IO.Path.GetFileName(sTemp) <> "" Then DPDB.CreateKeyword(IO.Path.GetFileName(sTemp), sTemp, IO.Path.GetDirectoryName(sTemp), False, False)
                    sTemp = IO.Path.GetDirectoryName(sTemp)
                End While
                Return True
            Catch ex As Exception
                DPEx(ex, "Failed to get path component from: " & sTemp, False)
                Return False
            End Try
        End Function

        '-------------------------------------------------
        '   Function Name:      MoveTo
        '
        '   Inputs:             Name of destination, save flag
        '
        '   Description:
        '       Modify the object name MetaData to reflect file name change
        '-------------------------------------------------

        Friend Function MoveTo(ByVal sDestination As String, ByVal bSave As Boolean) As Integer
            ' Changes only the stored path and title. The file itself is not touched. The save
            ' under the lock happens only when bSave is set, and failures are reported.
            Try
                SetFullPath(sDestination)
                FileTitle = IO.Path.GetFileName(sDestination)
                If bSave Then
                    SyncLock MetaSaveLock
                        Save()
                    End SyncLock
                End If
            Catch ex As Exception
                DPEx(ex, "Failure moving image: " & FullPath & " to: " & sDestination, False)
            End Try
        End Function

        '-------------------------------------------------
        '   Function Name:      AddFolderCategories
        '
        '   Inputs:             Full path of image, category must exist
        '
        '   Description:
        '       Add the categories to the image given the object path.
        '-------------------------------------------------

        Friend Sub AddFolderCategories()
            ' Acts only when FullPath begins, case-insensitively, with dpUtil.FC.Location. It
            ' walks up the image's folders until it reaches that location, creating any missing
            ' folder category keyed by folder path. Only the image's own folder, level 1, is
            ' linked to the image. The image is not saved here.
            Dim sPath As String = ""
            Dim pCurCategory As Category
            dpLog("Before Adding categories to image: " & Me.FullPath, "", False)

            If LCase(Left(FullPath, Len(dpUtil.FC.Location))) = LCase(dpUtil.FC.Location) Then
                Try
                    sPath = IO.Path.GetDirectoryName(FullPath)
                    Dim iFolderLimit As Integer = 1
                    Dim iCurrentLevel As Integer = 0
                    ' Example: with Location "D:\Photos" and FullPath
                    ' "D:\Photos\Events\Trip\a.jpg", level 1 "D:\Photos\Events\Trip" gives "Trip",
                    ' which is linked. Level 2 "D:\Photos\Events" gives "Events" with parent
                    ' "Folder", created but not linked. "D:\Photos" is not longer than Location,
                    ' so the loop stops.
                    While Len(sPath) > Len(dpUtil.FC.Location) AndAlso FullPath <> ""
                        iCurrentLevel += 1
                        If Not sPath Is Nothing AndAlso sPath <> "" Then
                            pCurCategory = Me.Session.GetObjectByKey(GetType(Category), sPath)
                            If pCurCategory Is Nothing AndAlso LCase(sPath) <> LCase(dpUtil.FC.Location) Then
                                'This just needs to be entered into the database immediately
                                pCurCategory = New Category(DPDB.dbSession(), IO.Path.GetFileName(sPath), sPath)
                                pCurCategory.FullPath = sPath
                                ' A folder directly under the library location gets the parent
                                ' "Folder". Deeper folders get their parent folder's path.
                                If (Len(IO.Path.GetDirectoryName(sPath)) <= Len(dpUtil.FC.Location)) Then
                                    pCurCategory.ParentCategory = "Folder"
                                Else
                                    pCurCategory.ParentCategory = IO.Path.GetDirectoryName(sPath)
                                End If
                                SyncLock MetaSaveLock
                                    pCurCategory.Save()
                                End SyncLock
                            End If
                            'Moved the categories to the record for the image
                            If iCurrentLevel <= iFolderLimit Then
                                Try
                                    Dim bFound As Boolean = False
                                    For Each tCategory As Category In Categories
                                        ' The duplicate check compares category names, so a
                                        ' category with the same name from another path also
                                        ' counts as already linked.
                                        If tCategory.CategoryName = pCurCategory.CategoryName Then
                                            bFound = True
                                            Exit For
                                        End If
                                    Next
                                    If Not bFound Then
                                        dpLog("Adding category: " & pCurCategory.CategoryName & " to image: " & Me.FullPath, "", False)
                                        Categories.Add(DPDB.ThreadSafe(pCurCategory, False))
                                        dpLog("Added category: " & pCurCategory.CategoryName & " to image: " & Me.FullPath, "", False)
                                    End If
                                Catch ex As Exception
                                    DPEx(ex, "Failed to add new category. Possible duplicate.", False)
                                End Try
                            End If
                        End If
                        sPath = IO.Path.GetDirectoryName(sPath)
                    End While
                Catch ex As Exception
                    DPEx(ex, "Failed to get path component from: " & sPath, False)
                End Try
            End If
        End Sub


        ''' <summary>
        ''' Clears categories, keywords, events, derived images, subject codes and scenes through
        ''' DPDB.xpClear, and drops the link to the original image. It then saves, and deletes the
        ''' record when bDelete is True. With False, the record stays but has no links. Errors are
        ''' reported, not raised.
        ''' </summary>
        Public Sub CleanDelete(Optional ByVal bDelete As Boolean = True)
            Try
                dpLog("Before xpclear in delete", "", False)
                DPDB.xpClear(Categories)
                dpLog("Before Keyword xpclear in delete", "", False)
                DPDB.xpClear(Keywords)
                DPDB.xpClear(EventLog)
                DPDB.xpClear(ProcessedImages)
                DPDB.xpClear(SubjectCodes)
                DPDB.xpClear(Scenes)
                dpLog("After xpclear in delete", "", False)

                If Not OriginalImage Is Nothing Then OriginalImage = Nothing
                SyncLock MetaSaveLock
                    If bDelete Then
                        Save()
                        MyBase.Delete()
                    Else
                        Save()
                    End If
                End SyncLock
            Catch ex As Exception
                DPEx(ex, "Error deleting Image from database", False)
            End Try
        End Sub

        ''' <summary>
        ''' XPO calls this for newly created objects, not for ones loaded from the database, so
        ''' MachineName records the creating machine.
        ''' </summary>
        Public Overrides Sub AfterConstruction()
            MachineName = dpUtil.WNet.MachineName
        End Sub

        ''' <summary>
        ''' Only calls exifCode.ReloadNikonOffsets for this image, and returns the default False.
        ''' </summary>
        Friend Function ReloadVolatileData() As Boolean
            exifCode.ReloadNikonOffsets(Me)
        End Function

        Protected Overrides Sub OnLoading()
            MyBase.OnLoading()
            dpLog("In Image Loading: ", FullPath, False)
        End Sub

        ''' <summary>
        ''' Normalises a loaded record: IPTC passes through dbUtilities.InitData, a stored Priority
        ''' of 10 becomes 0 and a blank extension is filled from the path. Versions 1 to 4 get a
        ''' lowercased FullPath and are stamped current. Other non-current versions are left to
        ''' OnSaving.
        ''' </summary>
        Protected Overrides Sub OnLoaded()
            dbUtilities.InitData(IPTC)
            If Priority = 10 Then
                Priority = 0
            End If
            If FileExtension Is Nothing OrElse FileExtension = "" Then
                If Not FullPath Is Nothing Then
                    FileExtension = IO.Path.GetExtension(FullPath)
                End If
            End If
            Select Case (Version)
                Case CurrentVersion
                    Exit Sub
                Case 5
                    Exit Sub
                Case 1, 2, 3, 4
                    Try
                        If Not FullPath Is Nothing AndAlso FullPath <> "" Then FullPath = LCase(FullPath)
                    Catch ex As Exception
                        DPEx(ex, "Unable to set path for item", False)
                    End Try
                    Version = CurrentVersion
            End Select
        End Sub

        ''' <summary>
        ''' Under MetaSaveLock, saves when forced or when XPO reports unsaved changes, then reloads
        ''' from the database. Errors are reported. A Priority of 10 is reset to 0 after the lock is
        ''' released.
        ''' </summary>
        Friend Function MetaSafeSave(Optional ByVal Force As Boolean = True) As Boolean
            Dim IsMetaDirty As Boolean = False
            SyncLock MetaSaveLock
                Try
                    If IsDirty Then IsMetaDirty = True
                    If Force OrElse IsMetaDirty Then
                        Save()
                        Reload()
                    End If
                Catch ex As Exception
                    DPEx(ex, "Unable to save metadata to catalog for image: " & FullPath, False)
                End Try
            End SyncLock
            If Priority = 10 Then
                Priority = 0
            End If
        End Function

        ''' <summary>
        ''' Shadows the base Save, so only calls made through an ImageMetaData reference come here.
        ''' Both branches save; a session other than DPDB.dbSession only adds a log entry naming the
        ''' thread. Exceptions are reported and not raised to the caller.
        ''' </summary>
        Public Shadows Sub Save()
            Try
                If Me.Session Is DPDB.dbSession Then
                    dpLog("Saving Image Object: " & FullPath, "", False)
                    MyBase.Save()
                Else
                    dpLog("Cross-thread save of: " & FullPath & " in thread: " & System.Threading.Thread.CurrentThread.Name, "", True)
                    MyBase.Save()
                End If
            Catch ex As Exception
                DPEx(ex, "Aborted the save of: " & FullPath & " in thread: " & System.Threading.Thread.CurrentThread.Name, False)
            End Try
        End Sub

        ''' <summary>
        ''' Runs before every save: strings pass through dbUtilities.TrimData, a non-current version
        ''' gets its FullPath normalised and is stamped current, and FileExtension is always taken
        ''' again from a non-empty path.
        ''' </summary>
        Protected Overrides Sub OnSaving()
            dpLog("Starting beforesave of: " & FullPath, ", with OID: " & OID, False)
            dbUtilities.TrimData(Me)
            Select Case (Version)
                Case CurrentVersion
                Case Else
                    FullPath = LPath.GetFullPath(FullPath)
                    Version = CurrentVersion
            End Select
            If FullPath <> "" Then FileExtension = IO.Path.GetExtension(FullPath)
            dpLog("Finished beforesave of: " & FullPath, ", with OID: " & OID, False)
        End Sub

        ''' <summary>
        ''' The only route by which MoveTo and Copy change FullPath, so new paths go through
        ''' LPath.GetFullPath.
        ''' </summary>
        Friend Sub SetFullPath(ByVal newPathName As String)
            FullPath = LPath.GetFullPath(newPathName)
        End Sub

        <Association("ImageScenes", GetType(Scene))> _
        Public ReadOnly Property Scenes() As XPCollection
            Get
                Return MyBase.GetCollection("Scenes")
            End Get
        End Property

        ''' <summary>
        ''' Public entry to XPO's protected OnChanged, so other code can raise a change notification
        ''' for this object.
        ''' </summary>
        Public Overloads Sub DoChange()
            OnChanged()
        End Sub

        ''' <summary>
        ''' Adds every scene from the other collection directly, without ThreadSafe or a duplicate
        ''' check.
        ''' </summary>
        Public Sub PopulateScenes(ByVal fromCollection As XPCollection)
            Dim cScene As Scene
            For Each cScene In fromCollection
                Scenes.Add(cScene)
            Next
        End Sub

        ''' <summary>
        ''' Skips blank names and names already linked. A scene stored under that name is reused,
        ''' with bSave False so the image is not saved. Otherwise a new scene is created and saved,
        ''' then passed to AddScene.
        ''' </summary>
        Friend Sub AddSceneByName(ByVal SceneName As String, Optional ByVal bWrite As Boolean = True, Optional ByVal bSave As Boolean = True)
            Dim bFound As Boolean
            If SceneName = "" Then Exit Sub
            For Each tScene As Scene In Scenes
                If tScene.SceneName = SceneName Then bFound = True
            Next
            If bFound = False Then
                Try
                    Dim pScene As Scene
                    ' Fix to saving new images containing drafts. When a new image comes in consisting 
                    ' of drafts
                    If Not DPDB.dbSession.GetObjectByKey(GetType(Scene), SceneName) Is Nothing Then
                        pScene = DirectCast(DPDB.dbSession.GetObjectByKey(GetType(Scene), SceneName), Scene)
                        bSave = False
                    Else
                        pScene = New Scene(DPDB.dbSession, SceneName)
                        pScene.Save()
                    End If
                    ' End Fix
                    If Not pScene Is Nothing Then
                        AddScene(pScene, bWrite, bSave)
                    End If
                Catch ex As Exception
                    DPEx(ex, "Error saving new scene!", True)
                End Try
            End If
        End Sub

        ''' <summary>
        ''' Does nothing when a null entry or a scene of the same name is already present. An add
        ''' that throws is reported, and the save under the lock still runs when bSave is set.
        ''' </summary>
        Friend Sub AddScene(ByVal cScene As Scene, Optional ByVal bWrite As Boolean = True, Optional ByVal bSave As Boolean = True)
            Try
                If Not cScene Is Nothing AndAlso Not Scenes Is Nothing Then
                    For Each test As Scene In Scenes
                        If test Is Nothing OrElse test.SceneName = cScene.SceneName Then Exit Sub
                    Next
                    Try
                        Scenes.Add(cScene)
                    Catch ex As Exception
                        DPEx(ex, "Can't add scene: " & cScene.SceneName, False)
                    End Try

                    If bSave Then
                        SyncLock MetaSaveLock
                            Save()
                        End SyncLock
                    End If
                End If
            Catch ex As Exception
                DPEx(ex, "Error adding keyword", True)
            End Try
        End Sub

        <Association("ImageSubjectCodes", GetType(SubjectCode))> _
        Public ReadOnly Property SubjectCodes() As XPCollection
            Get
                Return MyBase.GetCollection("SubjectCodes")
            End Get
        End Property

        ''' <summary>
        ''' Adds every subject code from the other collection directly, without ThreadSafe or a
        ''' duplicate check.
        ''' </summary>
        Public Sub PopulateSubjectCodes(ByVal fromCollection As XPCollection)
            Dim cSubjectcode As SubjectCode
            For Each cSubjectcode In fromCollection
                SubjectCodes.Add(cSubjectcode)
            Next
        End Sub

        ''' <summary>
        ''' Same flow as AddSceneByName, keyed by subject code name.
        ''' </summary>
        Friend Sub AddSubjectByName(ByVal SubjectName As String, Optional ByVal bWrite As Boolean = True, Optional ByVal bSave As Boolean = True)
            Dim bFound As Boolean
            If SubjectName = "" Then Exit Sub
            For Each tSubject As SubjectCode In SubjectCodes
                If tSubject.SubjectCodeName = SubjectName Then bFound = True
            Next
            If bFound = False Then
                Try
                    Dim pSubject As SubjectCode
                    ' Fix to saving new images containing drafts. When a new image comes in consisting 
                    ' of drafts
                    If Not DPDB.dbSession.GetObjectByKey(GetType(SubjectCode), SubjectName) Is Nothing Then
                        pSubject = DirectCast(DPDB.dbSession.GetObjectByKey(GetType(SubjectCode), SubjectName), SubjectCode)
                        bSave = False
                    Else
                        pSubject = New SubjectCode(DPDB.dbSession, SubjectName)
                        pSubject.Save()
                    End If
                    If Not pSubject Is Nothing Then
                        AddSubject(pSubject, bWrite, bSave)
                    End If
                Catch ex As Exception
                    DPEx(ex, "Error saving new SubjectCode!", True)
                End Try
            End If
        End Sub

        ''' <summary>
        ''' Same rules as AddScene, for subject codes.
        ''' </summary>
        Friend Sub AddSubject(ByVal cSubject As SubjectCode, Optional ByVal bWrite As Boolean = True, Optional ByVal bSave As Boolean = True)
            Try
                If Not cSubject Is Nothing AndAlso Not SubjectCodes Is Nothing Then
                    For Each test As SubjectCode In SubjectCodes
                        If test Is Nothing OrElse test.SubjectCodeName = cSubject.SubjectCodeName Then Exit Sub
                    Next
                    Try
                        SubjectCodes.Add(cSubject)
                    Catch ex As Exception
                        DPEx(ex, "Can't add SubjectCode: " & cSubject.SubjectCodeName, False)
                    End Try

                    If bSave Then
                        SyncLock MetaSaveLock
                            Save()
                        End SyncLock
                    End If
                End If
            Catch ex As Exception
                DPEx(ex, "Error adding subject code", True)
            End Try
        End Sub

        ''' <summary>
        ''' Collects every keyword of every image that shares at least one keyword with this one,
        ''' this image included, so its own keywords are in the result. Entries are keyed by
        ''' KeywordName, so each name appears once and the first Keyword found wins. Errors give
        ''' Nothing.
        ''' </summary>
        Friend Function RelatedKeywords() As Collection
            Try
                Dim nColl As New Collection()

                For Each aKeyword As Keyword In Keywords
                    For Each aImage As ImageMetaData In aKeyword.Images
                        For Each bKeyword As Keyword In aImage.Keywords
                            If Not nColl.Contains(bKeyword.KeywordName) Then
                                nColl.Add(bKeyword, bKeyword.KeywordName)
                            End If
                        Next
                    Next
                Next
                Return nColl
            Catch ex As Exception
                DPEx(ex, "Failed to find related keywords for image: " & Me.FullPath, False)
                Return Nothing
            End Try
        End Function
        ''' <summary>
        ''' When ImageValid is set, reads the UTC and local last-write times from ImageFileName, or
        ''' from FullPath if none is given, and updates the image cache entry. In every case the
        ''' checksum is cleared and the record saved, so the next verification must hash the file
        ''' again.
        ''' </summary>
        Public Sub UpdateFileDate(ByVal ImageValid As Boolean, Optional ByVal ImageFileName As String = Nothing)
            ' Function to update the File Modified Date on the object and then save the metadata
            Dim InputFile As String = Me.FullPath
            If Not ImageFileName Is Nothing Then
                InputFile = ImageFileName
            End If
            If ImageValid Then
                ' Updates the new file modified date 
                Dim fd As New IO.FileInfo(InputFile)
                Me.FileModifiedUTC = fd.LastWriteTimeUtc
                Me.FileModifiedLocal = fd.LastWriteTime
                dpImaging.pubCache.UpdateImageDate(Me)
            End If

            ' Save the ImageMetadata object
            Me.ClearCheckSum()
            Me.Save()
        End Sub
    End Class
End Namespace
