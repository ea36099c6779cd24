#Region " imports "
Imports DevExpress.Xpo

Imports System.Xml

Imports DigitalPro.dbTypes
Imports DigitalPro.DP
Imports DigitalPro.dbAppData
Imports DigitalPro.dbCustom
Imports DigitalPro.dbHelpers
Imports DigitalPro.dbSync
Imports DigitalPro.dbUtilities
Imports DigitalPro.exifCode
Imports DigitalPro.exifTypes

#End Region
Namespace imageDB

#Region " PERSISTENT CLASS (Category) "

#Region "CLASS Category"
<DevExpress.Xpo.Persistent("Categories")> _
Friend Class Category
    Inherits XPBaseObject ' IMPLEMENTS Deleting switch
    Public Sub New(ByVal session As Session)
        MyBase.New(session)
    End Sub
    Public Sub New(ByVal session As Session, ByVal sName As String, ByVal sFull As String)
        MyBase.New(session)
        Me.CategoryName = sName
        Me.FullPath = sFull
    End Sub


    <DevExpress.Xpo.Association("ImageCategories", GetType(ImageMetaData))> _
    Public ReadOnly Property Images() As XPCollection
        Get
            Return GetCollection("Images")
        End Get
    End Property


    ''' <summary>
    ''' Turns "IPTC\This\That" into "This\That"
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>      

    <DevExpress.Xpo.NonPersistent()> _
    Public Property IPTCCategoryPath() As String
        Get
            If Me.IsIPTC Then
                ' Skips the prefix's 5 characters, so "IPTC\This\That" gives "This\That" and
                ' "IPTC\" alone gives "". Paths that are not IPTC give "". The setter discards its
                ' value, so assignments have no effect.
                Return FullPath.Substring(Len(IPTC_CATEGORY_PREFIX))

            End If
            Return ""
        End Get
        Set(ByVal Value As String)
        End Set
    End Property
    Friend Function IsIPTC() As Boolean
        ' Guards the Substring below, which would throw on a path shorter than the prefix, such as
        ' "IPTC".
        If Me.FullPath.Length < Len(IPTC_CATEGORY_PREFIX) Then
            Return False
        End If
        ' The prefix must sit at the very start and include the trailing backslash, so "IPTCX\..."
        ' is not treated as IPTC.
        If Me.FullPath.Substring(0, Len(IPTC_CATEGORY_PREFIX)) = IPTC_CATEGORY_PREFIX Then
            Return True
        End If
        Return False
    End Function

    <Size(128)> _
    Public CategoryName As String
    <Size(128)> _
    Public ParentCategory As String
    ''' <summary>
    ''' FullPath, not CategoryName, is the key. Two categories may share a name under different
    ''' parents, but each path must be unique and at most 255 characters.
    ''' </summary>
    <Size(255), KeyAttribute()> _
    Public FullPath As String
    <Size(128)> _
    Public Explanation As String
    <NonPersistent()> _
    Public Selected As Boolean

    ''' <summary>
    ''' UI check state only. It is NonPersistent, so it is not stored and is lost on reload.
    ''' </summary>
    <NonPersistent()> _
        Friend Checked As System.Windows.Forms.CheckState
    Public Permanent As Boolean
    ''' <summary>
    ''' Its length (5) is the offset IPTCCategoryPath cuts at, so changing this text changes where
    ''' every IPTC path is split.
    ''' </summary>
    Public Const IPTC_CATEGORY_PREFIX As String = "IPTC\"
    Protected Overrides Sub OnDeleting()
        ' The Images collection is cleared and the object saved before the delete proceeds, so the
        ' category's image links are dealt with first.
        dpDB.xpClear(Me.Images)
        MyBase.Save()
    End Sub

    Protected Overrides Sub OnSaving()
        dbUtilities.TrimData(Me)
        '    REQUIRES trim in order to call Base()
    End Sub

End Class
#End Region

    <Persistent("Keywords")> _
    Friend Class Keyword
        Inherits XPBaseObject
        Public Sub New(ByVal session As Session)
            MyBase.New(session)
        End Sub
        Public Sub New(ByVal session As Session, ByVal sName As String, ByVal sFull As String)
            MyBase.New(session)
            ' A name of "0" is logged and replaced by "Root Keyword", so this constructor never
            ' creates a keyword named "0".
            If sName = "0" Then
                dpLog("Panic, creating Keyword 0", "", True)
                Me.KeywordName = "Root Keyword"
            Else
                Me.KeywordName = sName
            End If
            ' Every keyword made by this constructor starts with ParentKeyword "0", whatever sFull
            ' holds.
            Me.ParentKeyword = "0"
            Me.FullPath = sFull
        End Sub

        <DevExpress.Xpo.Association("ImageKeywords", GetType(ImageMetaData))> _
        Public ReadOnly Property Images() As XPCollection
            Get
                Return GetCollection("Images")
            End Get
        End Property

        ''' <summary>
        ''' Keywords are keyed by name, not by FullPath, so a name can exist only once in the whole
        ''' keyword tree, at most 128 characters long.
        ''' </summary>
        <KeyAttribute(), Size(128)> _
        Public KeywordName As String

        <Size(128)> _
        Public ParentKeyword As String

        <Size(255)> _
        Public FullPath As String
        <Size(128)> _
        Public Explanation As String
        <NonPersistent()> _
            Public Selected As Boolean
        <NonPersistent()> _
            Friend Checked As System.Windows.Forms.CheckState
        Public Permanent As Boolean

        Protected Overrides Sub OnDeleting()
            ' Same order as Category: Images is cleared and saved before the keyword is deleted.
            dpDB.xpClear(Me.Images)
            MyBase.Save()
        End Sub
        Protected Overrides Sub OnSaving()
            dbUtilities.TrimData(Me)
            '    REQUIRES trim in order to call Base()
        End Sub

    End Class


#End Region
#Region " DPEvent: Superclass "
    ''' <Description> 
    ''' DPEvent is super-class for Deliveries and Sales.
    ''' From Sales (with session.GetClassInfo(GetType(Sales)).Mapper, sales can be aggregated into Events
    ''' </Description>
    <Persistent("Image_Events")> _
Friend Class DPEvent
        Inherits XPBaseObject
        Public Sub New(ByVal session As Session)
            MyBase.New(session)
        End Sub
        Public Sub New(ByVal session As Session, ByVal sName As String)
            MyBase.New(session)
            Me.EventName = sName
            Me.EventDescription = ""
        End Sub

#Region "Persistent Properties "
        <Key(AutoGenerate:=True)> _
        Public OID As Integer           ' unique data row identifier

        <Size(32)> _
        Public EventName As String
        <Size(32)> _
        Public EventType As String
        <Size(128)> _
        Public EventDescription As String
        Public EventDate As DateTime
        '   R E L A T I O N S H I P S
        <Association("ImageEvents")> _
        Public ImageUsed As ImageMetaData
        <Association("EventCustomer")> _
        Public CustomerData As Customer
        <Association("ListOfEvents")> _
        Public InEventList As EventList


#End Region
        ''' <summary>
        ''' XPO calls this only for objects created in code, not for rows loaded from the database,
        ''' so loaded events keep their stored name and description.
        ''' </summary>
        Public Overrides Sub AfterConstruction()
            EventName = ""
            EventDescription = ""

        End Sub
    End Class
#End Region
#Region " Sale: Invoicable Rights We Sold to Client "
    ''' <summary>
    ''' ParentTable mapping keeps Sale's columns in DPEvent's table, so sales and plain events share
    ''' one table.
    ''' </summary>
    <Persistent("Sales"), MapInheritance(MapInheritanceType.ParentTable)> _
    Friend Class Sale
        Inherits DPEvent
        Public Sub New(ByVal Session As Session)
            MyBase.New(Session)
        End Sub
        Public Sub New(ByVal session As Session, ByVal sName As String)
            MyBase.New(session, sName)
        End Sub

#Region "Persistent Properties "
        '   S A L E S    F I E L D S 

        <Size(32)> _
        Public SaleType As String
        Public Value As Single
        <Size(128)> _
        Public Rights As String
        Public Renewal As DateTime
        Public Invoiced As DateTime
        Public Paid As DateTime
        ' customer sold image(s) to
        <Association("SaleClient")> _
        Public ClientSold As Customer
#End Region
        Protected Overrides Sub OnSaving()
            dbUtilities.TrimData(Me)
            '    REQUIRES trim in order to call Base()
        End Sub
    End Class
#End Region
#Region " ImageList: Simple bucket with no structure "
    <Persistent("ImageLists")> _
    Friend Class ImageList
        Inherits XPBaseObject   ' IMPLEMENTS Deleting switch.
        Public Sub New(ByVal session As Session)
            MyBase.New(session)
        End Sub
        Public Sub New(ByVal session As Session, ByVal myName As String)
            MyBase.New(session)
            Me.ListName = myName
        End Sub


        <Association("ImageListLinks", GetType(ImageMetaData))> _
        Public ReadOnly Property Images() As XPCollection
            Get
                Return GetCollection("Images")
            End Get

        End Property
        ''' <summary>
        ''' ListName is the key, so list names must be unique and at most 32 characters.
        ''' </summary>
        <KeyAttribute(), Size(32)> _
        Public ListName As String

    End Class
#End Region
#Region " EventList: "
    <Persistent("Image_Event_Lists")> _
    Friend Class EventList
        Inherits XPObject
        Public Sub New(ByVal session As Session)
            MyBase.New(session)
        End Sub
        ''' <summary>
        ''' Aggregated, so deleting a list, or a Delivery built on it, deletes its events as well.
        ''' </summary>
        <Association("ListOfEvents", GetType(DPEvent)), Aggregated()> _
        Public ReadOnly Property Events() As XPCollection
            Get
                Return Me.GetCollection("Events")
            End Get
        End Property

#Region "Persistent Properties "
        <Size(32)> _
        Public EventListName As String
        <Size(128)> _
        Public EventListDescription As String
        Public EventListDate As DateTime
        Public ImageCount As Integer
        Public Status As String
#End Region

    End Class

#End Region
#Region " Delivery: List of Images "
    ''' <summary>
    ''' Delivery's own fields are kept in the Deliveries table, and it inherits the aggregated
    ''' Events collection of EventList.
    ''' </summary>
    <Persistent("Deliveries")> _
    Friend Class Delivery
        Inherits EventList
        Public Sub New(ByVal session As Session)
            MyBase.New(session)
        End Sub
        <Size(128)> _
       Public DeliveryName As String
        <Size(128)> _
        Public DeliveryDescription As String

        Protected Overrides Sub OnSaving()
            dbUtilities.TrimData(Me)
            '    REQUIRES trim in order to call Base()
        End Sub

    End Class


#End Region
#Region " Customer: Details one customer (work history, etc...) "
    <Persistent("Customers")> _
    Friend Class Customer
        Inherits XPObject
        ''' <summary>
        ''' Every text field starts as "" rather than Nothing for new customers. For customers
        ''' loaded from the database, the stored values replace these.
        ''' </summary>
        Public Sub New(ByVal session As Session)
            MyBase.New(session)
            OrganizationName = ""
            ContactName = ""
            StreetAddress1 = ""
            StreetAddress2 = ""
            City = ""
            State = ""
            Country = ""
            Code = ""
            Telephone = ""
            Fax = ""
            Notes = ""
        End Sub

        ''' <summary>
        ''' Aggregated, so deleting a customer also deletes the sales linked through ClientSold. A
        ''' Sale also carries the inherited CustomerData link, so it can appear both here and under
        ''' Events.
        ''' </summary>
        <Association("SaleClient", GetType(Sale)), Aggregated()> _
        Public ReadOnly Property Sales() As XPCollection
            Get
                Return Me.GetCollection("Sales")
            End Get
        End Property
        ''' <summary>
        ''' Aggregated, so deleting a customer also deletes every event linked through CustomerData,
        ''' sales included.
        ''' </summary>
        <Association("EventCustomer", GetType(DPEvent)), Aggregated()> _
        Public ReadOnly Property Events() As XPCollection
            Get
                Return Me.GetCollection("Events")
            End Get
        End Property


        <Size(32)> _
        Public OrganizationName As String
        <Size(32)> _
       Public ContactName As String
        <Size(32)> _
        Public StreetAddress1 As String
        <Size(32)> _
        Public StreetAddress2 As String
        <Size(32)> _
        Public City As String
        <Size(32)> _
        Public State As String
        <Size(32)> _
        Public Country As String
        <Size(32)> _
        Public Code As String
        <Size(32)> _
        Public Telephone As String
        <Size(32)> _
        Public Fax As String
        <Size(128)> _
        Public Notes As String

        Protected Overrides Sub OnSaving()
            dbUtilities.TrimData(Me)
            '    REQUIRES trim in order to call Base()
        End Sub

    End Class
#End Region
#Region " Priority: list of permitted Priorities"
    <Persistent("Priorities")> _
Friend Class Priority
        Inherits XPCustomObject
        ' Must be CustomObject to avoid auto-triggering Object Deleting

        Public Sub New(ByVal session As Session)
            MyBase.New(session)
        End Sub
        ''' <summary>
        ''' Plain Key without AutoGenerate, so the caller must pick Value, and it must be unique
        ''' among priorities.
        ''' </summary>
        <Key()> _
        Public Value As Integer
        <Size(128)> _
        Public Label As String

        Public Color As Integer

        Protected Overrides Sub OnSaving()
            dbUtilities.TrimData(Me)
            '    REQUIRES trim in order to call Base()
        End Sub

    End Class
#End Region
#Region "CLASS Search - Persistent for Saved Searches"
    <Persistent("Searches")> _
   Friend Class Search
        Inherits XPCustomObject
        ' Must be CustomObject to avoid auto-triggering Object Deleting
        Public Sub New(ByVal session As Session, ByVal Name As String, ByVal Query As String)
            MyBase.New(session)
            Me.Name = Name
            Me.Query = Query
        End Sub
        Public Sub New(ByVal session As Session)
            MyBase.New(session)
        End Sub

        '   P R O P E R T I E S

        <Size(32), KeyAttribute()> _
        Public Name As String     'list name

        <Size(255)> _
        Public Query As String    'Query in DB format

        Protected Overrides Sub OnSaving()
            dbUtilities.TrimData(Me)
            '    REQUIRES trim in order to call Base()
        End Sub
#Region " Search pre-built queries "
        ''' <summary>
        ''' The cut-off is worked out from Now whenever the query is read, so it moves with the
        ''' clock. For example, a run at 10:00 makes "Today" (1 day) mean CaptureDate from 10:00 the
        ''' day before: the last 24 hours, not the calendar day. "This Month" is a fixed 31 days,
        ''' whatever the length of the current month.
        ''' </summary>
        Private Shared Function CaptureDateQuery(ByVal iDaysBack As Integer) As String
            Return "[CaptureDate] >= #" & Now().Subtract(New TimeSpan(iDaysBack, 0, 0, 0)).ToString("yyyy-MM-dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "#"
        End Function
#End Region
        Friend Overloads Function Execute() As XPCollection
            Dim coll As XPCollection = Nothing
            Dim sQuery As String = Query
            ' A stored Query always wins over the built-in names. Only a Query that is Nothing or
            ' empty falls back to Name.
            If Not Query Is Nothing AndAlso Not Query = "" Then
            Else
                ' Name is the key of this table, so each built-in name can exist at most once.
                Select Case Name
                    Case "Today"
                        ' The built-in text is kept in a local and not in the Query field, so
                        ' saving this Search stores no cut-off date, and later runs use the name
                        ' lookup again.
                        sQuery = CaptureDateQuery(1)
                    Case "This Week"
                        sQuery = CaptureDateQuery(7)
                    Case "This Month"
                        sQuery = CaptureDateQuery(31)
                    Case Else
                        ' Any other name with no Query gives Nothing, the same result as a parse
                        ' failure, so callers must test the result.
                        Return Nothing

                End Select
            End If

            Dim xoCriteria As DevExpress.Data.Filtering.CriteriaOperator
            Try
                xoCriteria = DevExpress.Data.Filtering.CriteriaOperator.Parse(sQuery)
                ' No session is passed, so the collection uses XPO's default session rather than
                ' this object's Session.
                coll = New XPCollection(GetType(ImageMetaData), xoCriteria)
            Catch E As Exception
                ' Parse errors are logged and swallowed here, and nothing is thrown to the caller.
                dpEx(E, "Failed to parse Criteria: " & sQuery, False)
                Return Nothing
            End Try
            Return coll

        End Function
    End Class
#End Region
#Region "Class WARNING - Persistent object"
    <Persistent("Warnings")> _
   Friend Class Warning
        Inherits XPCustomObject

        Public Sub New(ByVal session As Session)
            MyBase.New(session)
        End Sub
        ''' <summary>
        ''' Name is the key, so there is one warning row per name, at most 32 characters.
        ''' </summary>
        <Key(), Size(32)> _
        Public Name As String
        <Size(1024)> _
        Public Message As String
        Public Show As Boolean

        <Size(32)> _
        Public Title As String
        Protected Overrides Sub OnSaving()
            dbUtilities.TrimData(Me)
            '    REQUIRES trim in order to call Base()
        End Sub


    End Class
#End Region
#Region "TrackRange"
    <Persistent("GPS_Track_Ranges")> _
    Friend Class TrackRange
        Inherits XPObject
        Public Sub New(ByVal session As Session)
            MyBase.New(session)

        End Sub
        Public Latitude, Longitude As Double
        Public FromTime, ToTime As DateTime
        Public Altitude As Integer
        Protected Overrides Sub OnSaving()
            dbUtilities.TrimData(Me)
            '    REQUIRES trim in order to call Base()
        End Sub

    End Class
#End Region
#Region "Structure GPSData"
    ''' <Summary>
    ''' GPSData contains information about coordinates on Earth from which picture was taken.
    ''' </Summary>
    ''' <remarks>
    ''' For IPTC Image file: OrigTimeGPS contains
    ''' http://www.iptc.org/IIM/2004.3/Alpha/IPTC-IIM_Version_4-2_Spec.pdf
    ''' Table 1a. IPTC-NAA Information Interchange Model Header Data Set
    ''' and
    ''' http://www.exif.org/Exif2-2.PDF
    ''' for specifications about X and Y Usually "N" and "W"  "
    ''' TL, X,Y for LATITUDE - & LONGITUDE in MAP coordinates
    ''' </remarks>
    Public Structure GPSData
        Dim TestItem As String
        Dim bGPSExists As Boolean

        ''' <summary>
        ''' Exists in EXIF, and may replace IPTC_LongRef and IPTC_LatRef
        ''' </summary>
        ''' <remarks></remarks>

        <DevExpress.Xpo.Persistent("GPS_Lat_Ref"), DevExpress.Xpo.Size(32)> _
        Dim sGPSLatRef As String
        <DevExpress.Xpo.NonPersistent()> _
        Dim lGPSLattitude As GPSInfo
        ''' <summary>
        ''' GPSLongitudeRef (GPSLongRef,, LongRef)
        ''' Usually "W" (West point) or "E" (East Point)
        ''' </summary>
        ''' <remarks></remarks>
        <DevExpress.Xpo.Size(32), DevExpress.Xpo.Persistent("GPS_Lon_Ref")> _
        Dim sGPSLongRef As String
        <DevExpress.Xpo.NonPersistent()> _
        Dim lGPSLongitude As GPSInfo

        <DevExpress.Xpo.Persistent("GPS_Alt_Ref"), DevExpress.Xpo.Size(32)> _
        Dim sGPSAltRef As String

        <DevExpress.Xpo.Persistent("GPS_Altitude")> _
        Dim lGPSAltitude As eRational
        ''' <summary>
        ''' Time in GMT is a multirational
        ''' GPSInfo lGPSTime(1) is HH
        ''' GPSInfo lGPSTime(2) is MM
        ''' GPSInfo lGPSTime(3) is SS

        ''' </summary>
        ''' <remarks></remarks>
        <DevExpress.Xpo.Persistent()> _
        Dim lGPSTime As GPSTime
        <DevExpress.Xpo.Persistent("GPS_Satellites"), _
            DevExpress.Xpo.Size(32)> _
        Dim sGPSSatellites As String
        <DevExpress.Xpo.Persistent("GPS_Map_Datum"), DevExpress.Xpo.Size(32)> _
        Dim sGPSMapDatum As String

        <DevExpress.Xpo.Persistent("GPS_Latitude")> _
        Dim GPSLatitude As Double
        <DevExpress.Xpo.Persistent("GPS_Longitude")> _
        Dim GPSLongitude As Double
        <DevExpress.Xpo.Persistent("GPS_Altitude")> _
        Dim GPSAltitude As Double
        '    xFILE is File's DateTimeOriginal
        '   xIPTC is IPTC DateCreated 
        '   xNOW is now()

        '   GPS Compass direction
        <DevExpress.Xpo.Persistent("GPS_Image_Direction_Ref"), _
            DevExpress.Xpo.Size(32)> _
            Dim sGPSImageDirectionRef As String
        <DevExpress.Xpo.Persistent("GPS_Image_Direction")> _
        Dim lGPSImageDirection As eRational   ' Should there be a /1000 in this value


        ''' <summary>
        ''' MemberwiseClone copies fields shallowly, so members of reference type are shared between
        ''' the copy and the original.
        ''' </summary>
        Friend Function Copy() As GPSData
            Return CType(Me.MemberwiseClone, GPSData)

        End Function
        Friend Function HasGPS() As Boolean
            ' Only the decimal GPSLatitude and GPSLongitude are tested; bGPSExists and the ref,
            ' rational and time fields are ignored. A fix at exactly 0,0 counts as no GPS, while
            ' latitude 0.0 with longitude 12.5 counts as having GPS.
            If Me.GPSLatitude <> 0.0 OrElse Me.GPSLongitude <> 0.0 Then
                Return True
            End If
            Return False

        End Function
    End Structure
#End Region
#Region "Structure XMPData"
    ''' <summary>
    ''' Structure for XMP Metadata
    ''' http://www.adobe.com/go/xmpspecs
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure XMPData
        <DevExpress.Xpo.Size(64), DevExpress.Xpo.Persistent("DocumentID")> _
        Dim DocumentID As String

        ''' <summary>
        ''' xmp_001 can set to Digital Pro's document ID 
        '''  which uniquely identifies this image from camera to deep archive
        ''' </summary>
        ''' <remarks></remarks>
        <DevExpress.Xpo.Size(64), DevExpress.Xpo.Persistent("DP_DocumentID")> _
        Dim DP_DocumentID As String

        ''' <summary>
        ''' InstanceID tracks order of the image from camera, to unusable due to Jpeg compressions, etc...
        ''' </summary>
        ''' <remarks></remarks>
        <DevExpress.Xpo.Size(64), DevExpress.Xpo.Persistent("InstanceID")> _
        Dim InstanceID As String
        <DevExpress.Xpo.NonPersistent()> _
        Dim RawData As XmlDocument
        <DevExpress.Xpo.Persistent("XMPFileDate")> _
        Dim XMPFileDateUTC As System.DateTime
        <DevExpress.Xpo.Persistent("XMPSegmentDate")> _
        Dim XMPSegmentDate As System.DateTime

        ''' <summary>
        ''' xmp_491 (numbers in comments here, from the "Impact XMP Dumper" app, applies to Description column
        ''' </summary>
        ''' <remarks></remarks>
        <DevExpress.Xpo.Persistent("IntellectualGenre"), DevExpress.Xpo.Size(128)> _
        Dim IntellectualGenre As String

        ''' <summary>
        ''' Location (or "Subject") classifies what exactly this image is about
        ''' </summary>
        ''' <remarks></remarks>
        <DevExpress.Xpo.Persistent("Location"), DevExpress.Xpo.Size(128)> _
        Dim Location As String

        '   CREATOR / OWNER fields
        ' All fields are taken directly from meta data from a Canon Powershot.
        ' Not checked yet against DPPro 1 
        ''' <summary>
        ''' xmp_948: dc:creator, Arrau: rdf:li using "dc:creator" of XMP
        ''' </summary>
        ''' <remarks></remarks>
        <DevExpress.Xpo.Persistent("CreatorCity"), DevExpress.Xpo.Size(32)> _
        Dim CreatorCity As String
        <DevExpress.Xpo.Size(32), DevExpress.Xpo.Persistent("CreatorCountry")> _
        Dim CreatorCountry As String
        '   2  ' Iptc4xmpCore:CreatorWorkAddress
        '   dataFile3850   : EXCL. - only have HOME address of photographer
        '   WebIMG
        <DevExpress.Xpo.Persistent("CreatorAddress"), DevExpress.Xpo.Size(128)> _
        Dim CreatorAddress As String
        '   3
        '       There isn't even a CreatorPostal address field in Canon XMP
        <DevExpress.Xpo.Persistent("CreatorPostalCode"), DevExpress.Xpo.Size(32)> _
        Dim CreatorPostalCode As String
        <DevExpress.Xpo.Size(32), DevExpress.Xpo.Persistent("CreatorRegion")> _
        Dim CreatorRegion As String     ' xmp_1440

        ''' <summary>
        ''' Need TESTING with known WorkEmail
        ''' </summary>
        ''' <remarks></remarks>
        <DevExpress.Xpo.Persistent("CreatorEmailWork"), DevExpress.Xpo.Size(128)> _
        Dim CreatorEmailWork As String

        ''' <summary>
        ''' Need TESTING with known WorkPhone
        ''' </summary>
        ''' <remarks></remarks>
        <DevExpress.Xpo.Persistent("CreatorTelWork"), DevExpress.Xpo.Size(32)> _
        Dim CreatorTelWork As String

        ''' <summary>
        ''' Need TESTING with known WorkWebPage Value
        ''' </summary>
        ''' <remarks></remarks>
        <DevExpress.Xpo.Persistent("CreatorURLWork"), DevExpress.Xpo.Size(128)> _
        Dim CreatorURLWork As String

        '   IMAGE RIGHTS Data (Owner, Provider, Usage Terms, Web Statements
        '   NOTE:   Item #   is internal DP mapping number of field.
        '           Obsolete mapping using DPXMP_Row
        '   xmp_1288 is dc:right using "rdf:li using "dc:right" of XMP
        ''' <summary>
        ''' xmp_1288 is dc:right using "rdf:li using "dc:right" of XMP
        ''' </summary>
        ''' <remarks></remarks>
        <DevExpress.Xpo.Size(128)> _
       Dim RightsUsageTerms As String
        ''' <summary>
        ''' MemberwiseClone is shallow, so the copy shares the same RawData XmlDocument as the
        ''' original.
        ''' </summary>
        Public Function Copy() As XMPData
            Return CType(Me.MemberwiseClone, XMPData)
        End Function
        ''' <summary>
        ''' This Structure method changes Me, so calling it on a copy leaves the original untouched.
        ''' </summary>
        Public Overloads Sub BatchUpdate(ByVal newXMP As XMPData, ByVal Batch As Boolean)
            Try
                FieldUpdate(newXMP.CreatorAddress, CreatorAddress, Batch)
                FieldUpdate(newXMP.CreatorCity, CreatorCity, Batch)
                FieldUpdate(newXMP.CreatorCountry, CreatorCountry, Batch)
                FieldUpdate(newXMP.CreatorEmailWork, CreatorEmailWork, Batch)
                FieldUpdate(newXMP.CreatorPostalCode, CreatorPostalCode, Batch)
                FieldUpdate(newXMP.CreatorRegion, CreatorRegion, Batch)
                FieldUpdate(newXMP.CreatorTelWork, CreatorTelWork, Batch)
                FieldUpdate(newXMP.CreatorURLWork, CreatorURLWork, Batch)
                FieldUpdate(newXMP.DocumentID, DocumentID, Batch)
                FieldUpdate(newXMP.DP_DocumentID, DP_DocumentID, Batch)
                FieldUpdate(newXMP.InstanceID, InstanceID, Batch)
                FieldUpdate(newXMP.IntellectualGenre, IntellectualGenre, Batch)
                FieldUpdate(newXMP.Location, Location, Batch)
                FieldUpdate(newXMP.RightsUsageTerms, RightsUsageTerms, Batch)

                ' In a batch, each target keeps its own XmlDocument. Otherwise the reference is
                ' assigned, so both structures then hold the same XmlDocument object, and edits
                ' made through one show in the other.
                If Not Batch Then
                    RawData = newXMP.RawData

                End If
                ' Both dates are taken from the source every time, in batch mode too, even when
                ' the source holds the default DateTime.
                XMPFileDateUTC = newXMP.XMPFileDateUTC
                XMPSegmentDate = newXMP.XMPSegmentDate
            Catch E As Exception
                dpEx(E, "Failed to update XMP data for image: ", False)
            End Try
        End Sub

    End Structure
#End Region
#Region "Structure IPTCData"
    ''' <Summary>
    ''' Structure for IPTC Metadata
    ''' Found in IPTCCodeLookup:
    ''' http://www.controlledvocabulary.com/pubsvocabs/standards/iptc.html
    ''' </Summary>
    Public Structure IPTCData
        ''' <summary>
        ''' Objectname xxxIPTCxxx
        ''' </summary>
        ''' <remarks>iptc_005</remarks>
        <DevExpress.Xpo.Persistent("IPTC_ObjectName"), DevExpress.Xpo.Size(32)> _
        Dim Object_Name As String
        ''' <summary>
        ''' xxxIPTCxxx
        ''' </summary>
        ''' <remarks></remarks>
        <DevExpress.Xpo.Persistent("IPTC_Urgency"), DevExpress.Xpo.Size(32)> _
        Dim Urgency As String
        ''' <summary>
        ''' String category: Assignment number (e.g. Fire_xxx)
        ''' </summary>
        ''' <remarks>This may need to be mapped to Reuters categories</remarks>
        <DevExpress.Xpo.Size(32), DevExpress.Xpo.Persistent("IPTC_Category")> _
        Dim Category As String
        ''' <summary>
        ''' Technical instructions on picture (crop some places, etc...
        ''' </summary>
        ''' <remarks></remarks>
        'set1(07) -	Top Level record information field #40 (Special Instructions) Size = 0256
        <DevExpress.Xpo.Persistent("IPTC_SpecInstr"), DevExpress.Xpo.Size(128)> _
        Dim Special_Instructions As String
        '  set2(02)	    Top Level record information field #55 (Created on) Size = 0008 (YYYYMMDD)
        ''' <summary>
        ''' Created on date (YYYYMMDD)
        ''' </summary>
        ''' <remarks>(no validity check - sometimes undefined file dates are shown as 00000000</remarks>
        <DevExpress.Xpo.Size(32), DevExpress.Xpo.Persistent("IPTC_CreateDate")> _
        Dim Creation_Date As String
        '   set2(03)		Top Level record information field #60 (Created on) Size = 0011 (HHMMSS+ZZZZ)
        ''' <summary>
        ''' Created on time (HHMMSS+ZZZZ format)
        ''' </summary>
        ''' <remarks>ISO8601 (no validity check, so Nikon ZZZZ returns bad time "-319")</remarks>
        <DevExpress.Xpo.Size(32), DevExpress.Xpo.Persistent("IPTC_CreateTime")> _
        Dim Creation_Time As String
        ''' <summary>
        ''' assets, etc... ?
        ''' </summary>
        ''' <remarks>xxxIPTCxxx</remarks>
        '   set2(65)		Top Level record information field #105 (Headline) Size = Variable
        <DevExpress.Xpo.Size(32), DevExpress.Xpo.Persistent("IPTC_OrigProgram")> _
        Dim Originating_Program As String
        '   set2(80)		Top Level record information field #80 (Byline) Size = Variable
        <DevExpress.Xpo.Persistent("IPTC_Byline"), DevExpress.Xpo.Size(128)> _
        Dim Byline As String
        ''' <summary>
        ''' Byline title: "Photographer"
        ''' </summary>
        ''' <remarks></remarks>
        '    1	    Top Level record information field #85 (By-line title) Size = 0032
        <DevExpress.Xpo.Size(32), DevExpress.Xpo.Persistent("IPTC_ByTitle")> _
        Dim ByTitle As String
        ''' <summary>
        ''' texts
        ''' </summary>
        ''' <remarks>Taken Next to - Not where picture was taken</remarks>
        '   set2_90		0032	Top Level record information field #90 (City) Size = 0032
        <DevExpress.Xpo.Persistent("IPTC_City"), DevExpress.Xpo.Size(32)> _
        Dim City As String
        ''' <summary>
        ''' State
        ''' </summary>
        ''' <remarks>mandated for all US Addresses.</remarks>
        '   set2(95)		Top Level record information field #95 (State/Provence) Size = 0032
        <DevExpress.Xpo.Size(32), DevExpress.Xpo.Persistent("IPTC_State")> _
        Dim State As String
        ''' <summary>
        ''' Official 3-character code (as defined in ISO/DIS 3166)
        ''' </summary>
        ''' <remarks>Some cameras may return a number</remarks>
        '   set2(100)		Top Level record information field #100 (Country/Primary Location Code) Size = 0003 (ISO 3166-1990)
        <DevExpress.Xpo.Persistent("IPTC_Country0"), DevExpress.Xpo.Size(32)> _
        Dim Country_0 As String
        ''' <summary>
        ''' Official name of country (may be abreviated by Photoshop)
        ''' </summary>
        ''' <remarks></remarks>
        <DevExpress.Xpo.Persistent("IPTC_Country1"), DevExpress.Xpo.Size(32)> _
        Dim Country_1 As String
        ''' <summary>
        ''' ? 
        ''' </summary>
        ''' <remarks>xxxIPTCxxx</remarks>
        <DevExpress.Xpo.Persistent("IPTC_TransRef"), DevExpress.Xpo.Size(32)> _
        Dim Transref As String
        ''' <summary>
        ''' Headline
        ''' </summary>
        ''' <remarks>Digital Pro Caption begins with Headline.
        ''' </remarks>
        '   set2(105)		Top Level record information field #105 (Headline) Size = Variable
        <DevExpress.Xpo.Size(128), DevExpress.Xpo.Persistent("IPTC_Headline")> _
        Dim Headline As String
        '   set2(110)	Top Level record information field #110 (Credit) Size = Variable
        ''' <summary>
        ''' Credit (Name of picture owner "Agency")
        ''' </summary>
        ''' <remarks></remarks>
        <DevExpress.Xpo.Persistent("IPTC_Credit"), DevExpress.Xpo.Size(128)> _
        Dim Credit As String
        ''' <summary>
        ''' Source (Name of technical source of the image)
        ''' </summary>
        ''' <remarks></remarks>
        '   set2(115)		Top Level record information field #115 (Source) Size = Variable
        <DevExpress.Xpo.Size(32), DevExpress.Xpo.Persistent("IPTC_Source")> _
        Dim Source As String
        ''' <summary>
        ''' Headline (line) - Digital Pro Caption ENDS with Caption.
        ''' </summary>
        ''' <remarks>Caption is used by first property.</remarks>
        '   set2(120)		Top Level record information field #120 (Caption/Abstract) Size = Variable
        <DevExpress.Xpo.Size(1024), DevExpress.Xpo.Persistent("IPTC_Caption")> _
        Dim Caption As String
        ''' <summary>
        ''' Name from "CaptionWriter" - not a "signature"
        ''' </summary>
        ''' <remarks>Text pasted from Word may carry unwanted formatting characters.</remarks>
        '   set2(122)		Top Level record information field #122 (Caption/Abstract) Size = Variable
        <DevExpress.Xpo.Persistent("IPTC_CaptionWriter"), DevExpress.Xpo.Size(32)> _
        Dim Caption_Writer As String
        ''' <summary>
        ''' Official Copyright
        ''' </summary>
        ''' <remarks>Statement for photographers "stealing pictures".</remarks>
        '   set2(116)		Top Level record information field #116 (Copyright notice) Size = Variable
        <DevExpress.Xpo.Size(128), DevExpress.Xpo.Persistent("IPTC_Copyright")> _
        Dim Copyright As String

        Public Function Copy() As IPTCData
            Return CType(Me.MemberwiseClone, IPTCData)

        End Function
        ''' <summary>
        ''' IPTCData is a Structure, so this changes the instance it is called on. Calling it on a
        ''' copy, such as one returned by a property, updates only the copy. Unlike the XMP version
        ''' there is no Try here, so a failure reaches the caller.
        ''' </summary>
        Friend Overloads Sub BatchUpdate(ByVal newData As IPTCData, ByVal Batch As Boolean)
            '    M O S T   O F   T H E   F I E L D S   A R E   U S E R - E D I T A B L E.
            ' filename is located in file seleciton 
            '   and missing day keywords here
            FieldUpdate(newData.Object_Name, Object_Name, Batch)
            FieldUpdate(newData.Urgency, Urgency, Batch)
            FieldUpdate(newData.Category, Category, Batch)
            FieldUpdate(newData.Special_Instructions, Special_Instructions, Batch)
            ' Creation date and time skip FieldUpdate. They are copied whenever the source is
            ' non-empty, whatever Batch says. VB compares Nothing as equal to "", so a Nothing
            ' source also leaves the current value in place.
            If newData.Creation_Date <> "" Then
                Creation_Date = newData.Creation_Date
            End If
            If newData.Creation_Time <> "" Then
                Creation_Time = newData.Creation_Time
            End If
            FieldUpdate(newData.Originating_Program, Originating_Program, Batch)
            FieldUpdate(newData.Byline, Byline, Batch)
            FieldUpdate(newData.ByTitle, ByTitle, Batch)
            FieldUpdate(newData.City, City, Batch)
            FieldUpdate(newData.State, State, Batch)

            FieldUpdate(newData.Country_0, Country_0, Batch)
            FieldUpdate(newData.Country_1, Country_1, Batch)
            FieldUpdate(newData.Transref, Transref, Batch)
            FieldUpdate(newData.Headline, Headline, Batch)
            FieldUpdate(newData.Credit, Credit, Batch)
            FieldUpdate(newData.Source, Source, Batch)
            FieldUpdate(newData.Caption, Caption, Batch)
            FieldUpdate(newData.Caption_Writer, Caption_Writer, Batch)
            FieldUpdate(newData.Copyright, Copyright, Batch)
        End Sub
    End Structure
#End Region

End Namespace
