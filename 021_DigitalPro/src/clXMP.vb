' Moves XMP metadata between image files, XMP sidecar files and the imageDB.ImageMetaData record.
' LoadXMP picks the XML source and caches it in Meta.XMP.RawData. The source is the image's
' embedded packet, or for PSD files Photoshop resource 1060, and the embedded packet is kept when
' no sidecar exists; a sidecar that is no more than an hour older than the image replaces it.
' ReadIntoMeta and LoadIntoMeta copy tag values into the record through Stash, while WriteToXMP
' pushes the record back into an XmlDocument through PutBack and WriteBag, editing matching tags
' in place and creating missing ones. Each field is described by an XMP_Tag_Scheme, and PutBack
' resolves prefixes through the shared xns table, which LoadIntoMeta rebuilds on every call and
' WriteToXMP creates only when none exists yet.
Imports Atalasoft.Imaging
Imports Atalasoft.Imaging.Codec
Imports Atalasoft.Imaging.Metadata
Imports Atalasoft.Imaging.ImageProcessing
Imports Atalasoft.Imaging.ImageProcessing.Channels
Imports Atalasoft.Imaging.ImageProcessing.ColorAdjustment
Imports Atalasoft.Imaging.ImageProcessing.ColorMatrix
Imports Atalasoft.Imaging.ImageProcessing.Document
Imports Atalasoft.Imaging.ImageProcessing.Effects
Imports Atalasoft.Imaging.ImageProcessing.Filters
Imports Atalasoft.Imaging.ImageProcessing.Transforms

Imports System.Xml

''' <summary>
''' LoadXMP, MakeUUID, XMPSeed and XMPDatetoDate are Shared and need no instance; the other methods
''' use the instance's xns field, so concurrent calls on one instance share and replace the same
''' table.
''' </summary>
Public Class clXMP

    ''' <summary>
    ''' Set only by the one-argument constructor.
    ''' </summary>
    Friend fName As String

    ''' <summary>
    ''' X_URI is used for the x:xmpmeta root built by XMPSeed and RDF_URI for every rdf element
    ''' created here; the other URIs are registered in DPNamespaceManager so PutBack can find them
    ''' by prefix.
    ''' </summary>
    Private Const X_URI As String = "adobe:ns:meta/"
    Private Const RDF_URI As String = "http://www.w3.org/1999/02/22-rdf-syntax-ns#"
    Private Const IPTC4XMP_URI As String = "http://iptc.org/std/Iptc4xmpCore/1.0/xmlns/"
    Private Const IPTC4XMPEXT_URI As String = "http://iptc.org/std/Iptc4xmpExt/2008-02-29/"
    Private Const DP_URI As String = "http://dpsoftware.example/digitalpro/"
    Private Const XMPRIGHTS_URI As String = "http://ns.adobe.com/xap/1.0/rights/"
    Private Const XAPMM_URI As String = "http://ns.adobe.com/xap/1.0/mm/"

    ''' <summary>
    ''' Prefix-to-URI table that PutBack uses when it creates elements; Stash does not touch it.
    ''' LoadIntoMeta replaces it on each call and WriteToXMP only fills it while it is Nothing, so a
    ''' WriteToXMP after a LoadIntoMeta on the same instance reuses that table.
    ''' </summary>
    Private xns As DPNamespaceManager

    ''' <summary>
    ''' Builds the identifier used for DocumentID, DP_DocumentID and InstanceID: the text "uuid: "
    ''' (including the space) followed by a new GUID in its default 36-character hyphenated form, so
    ''' each call returns a different value.
    ''' </summary>
    Friend Shared Function MakeUUID() As String
        Return "uuid: " & System.Guid.NewGuid.ToString
    End Function

#Region "--- XMP Properties definition ---"
    ''' <summary>
    ''' Each scheme passes the names to search, the tag to create and a parent element; an empty
    ''' second argument makes SaveTo fall back to the first name, and an empty third argument puts
    ''' new tags directly into an rdf:Description.
    ''' </summary>
    Private XMP_IntellectualGenre_Scheme As New XMP_Tag_Scheme( _
                                                  New String() {"Iptc4xmpCore:IntellectualGenre"}, _
                                                  "", _
                                                  "")
    Private XMP_Location_Scheme As New XMP_Tag_Scheme( _
                                                  New String() {"Iptc4xmpCore:Location"}, _
                                                  "", _
                                                  "")

    ''' <summary>
    ''' dc:creator is written as a plain element when missing. photoshop:Credit is also read here as
    ''' the last fallback for the byline, and it is the Provider scheme's own tag. The byline is
    ''' written through XMP_CreatorWrite_Scheme, which leaves photoshop:Credit alone.
    ''' </summary>
    Private XMP_Creator_Scheme As New XMP_Tag_Scheme( _
                                                  New String() {"dc:creator/*[1]", "dc:creator", "photoshop:Credit"}, _
                                                  "dc:creator", _
                                                  "")
    Private XMP_CreatorWrite_Scheme As New XMP_Tag_Scheme( _
                                                  New String() {"dc:creator/*[1]", "dc:creator"}, _
                                                  "dc:creator", _
                                                  "")
    Private XMP_CreatorJobTitle_Scheme As New XMP_Tag_Scheme( _
                                                  New String() {"photoshop:AuthorsPosition"}, _
                                                  "", _
                                                  "")
    ''' <summary>
    ''' Contact fields name Iptc4xmpCore:CreatorContactInfo as parent, so PutBack nests a new value
    ''' inside that element, and Stash also looks for them as attributes of it.
    ''' </summary>
    Private XMP_CreatorCity_Scheme As New XMP_Tag_Scheme( _
                                                  New String() {"Iptc4xmpCore:CiAdrCity"}, _
                                                  "", _
                                                  "Iptc4xmpCore:CreatorContactInfo")
    Private XMP_CreatorCountry_Scheme As New XMP_Tag_Scheme( _
                                                  New String() {"Iptc4xmpCore:CiAdrCtry"}, _
                                                  "", _
                                                  "Iptc4xmpCore:CreatorContactInfo")

    Private XMP_CreatorAddress_Scheme As New XMP_Tag_Scheme( _
                                                  New String() {"Iptc4xmpCore:CiAdrExtadr"}, _
                                                  "", _
                                                  "Iptc4xmpCore:CreatorContactInfo")
    Private XMP_CreatorPostalCode_Scheme As New XMP_Tag_Scheme( _
                                                  New String() {"Iptc4xmpCore:CiAdrPcode"}, _
                                                  "", _
                                                  "Iptc4xmpCore:CreatorContactInfo")
    Private XMP_CreatorRegion_Scheme As New XMP_Tag_Scheme( _
                                                  New String() {"Iptc4xmpCore:CiAdrRegion"}, _
                                                  "", _
                                                  "Iptc4xmpCore:CreatorContactInfo")
    Private XMP_CreatorEmailWork_Scheme As New XMP_Tag_Scheme( _
                                                  New String() {"Iptc4xmpCore:CiEmailWork"}, _
                                                  "", _
                                                  "Iptc4xmpCore:CreatorContactInfo")
    Private XMP_CreatorTelWork_Scheme As New XMP_Tag_Scheme( _
                                                  New String() {"Iptc4xmpCore:CiTelWork"}, _
                                                  "", _
                                                  "Iptc4xmpCore:CreatorContactInfo")
    Private XMP_CreatorURLWork_Scheme As New XMP_Tag_Scheme( _
                                                  New String() {"Iptc4xmpCore:CiURLWork", "", "Iptc4xmpCore:CiUrlWork"}, _
                                                  "", _
                                                  "Iptc4xmpCore:CreatorContactInfo")
    ''' <summary>
    ''' When reading, the x-default entry path is tried first and then the dc:rights element; a
    ''' missing tag is created as a plain dc:rights element that holds the value as text.
    ''' </summary>
    Private XMP_Rights_Scheme As New XMP_Tag_Scheme( _
                                                  New String() {"dc:rights/*[@xml:lang='x-default']", "dc:rights"}, _
                                                  "dc:rights", _
                                                  "")

    Private XMP_RightsUsageTerms_Scheme As New XMP_Tag_Scheme( _
                                                  New String() {"xmpRights:UsageTerms", "xmpRights:UsageTerms"}, _
                                                  "", _
                                                  "")

    Private XMP_Scene_Scheme As New XMP_Tag_Scheme( _
                                                  New String() {"Iptc4xmpCore:Scene"}, _
                                                  "", _
                                                  "")
    Private XMP_SubjectCode_Scheme As New XMP_Tag_Scheme( _
                                                  New String() {"Iptc4xmpCore:SubjectCode"}, _
                                                  "", _
                                                  "")
    ''' <summary>
    ''' Both the xap and xmp prefixes are searched; with no SaveTo given, a missing rating is
    ''' created as xap:Rating.
    ''' </summary>
    Private XMP_Rating_Scheme As New XMP_Tag_Scheme( _
                                                  New String() {"xap:Rating", "xmp:Rating"}, _
                                                  "", _
                                                  "")
    Private XMP_Description_Scheme As New XMP_Tag_Scheme( _
                                                  New String() {"dc:description/*[@xml:lang='x-default']", "dc:description"}, _
                                                  "dc:description", _
                                                  "")

    Private XMP_CountryCode_Scheme As New XMP_Tag_Scheme( _
                                                  New String() {"Iptc4xmpCore:CountryCode"}, _
                                                  "", _
                                                  "")
    ''' <summary>
    ''' dc:subject is read and written as an rdf:Bag; WriteBag stores each keyword's KeywordName
    ''' here and its FullPath under digitalpro:Keyword.
    ''' </summary>
    Private XMP_Keyword_Scheme As New XMP_Tag_Scheme( _
                                                  New String() {"dc:subject"}, _
                                                  "", _
                                                  "")
    Private XMP_City_Scheme As New XMP_Tag_Scheme( _
                                                  New String() {"photoshop:City"}, _
                                                  "", _
                                                  "")
    Private XMP_State_Scheme As New XMP_Tag_Scheme( _
                                                  New String() {"photoshop:State"}, _
                                                  "", _
                                                  "")
    Private XMP_Country_Scheme As New XMP_Tag_Scheme( _
                                                  New String() {"photoshop:Country"}, _
                                                  "", _
                                                  "")
    Private XMP_DateCreated_Scheme As New XMP_Tag_Scheme( _
                                                  New String() {"photoshop:DateCreated"}, _
                                                  "", _
                                                  "")
    Private XMP_CaptionWriter_Scheme As New XMP_Tag_Scheme( _
                                                  New String() {"photoshop:CaptionWriter"}, _
                                                  "", _
                                                  "")
    Private XMP_Headline_Scheme As New XMP_Tag_Scheme( _
                                                  New String() {"photoshop:Headline"}, _
                                                  "", _
                                                  "")
    Private XMP_Instructions_Scheme As New XMP_Tag_Scheme( _
                                                  New String() {"photoshop:Instructions"}, _
                                                  "", _
                                                  "")
    Private XMP_JobID_Sceme As New XMP_Tag_Scheme( _
                                                  New String() {"photoshop:TransmissionReference"}, _
                                                  "", _
                                                  "")
    Private XMP_Provider_Scheme As New XMP_Tag_Scheme( _
                                                  New String() {"photoshop:Credit"}, _
                                                  "", _
                                                  "")
    Private XMP_Source_Scheme As New XMP_Tag_Scheme( _
                                                  New String() {"photoshop:Source"}, _
                                                  "", _
                                                  "")
    Private XMP_Title_Scheme As New XMP_Tag_Scheme( _
                                                  New String() {"dc:title/*[*xml:lang='x-default'", "dc:title"}, _
                                                  "dc:title", _
                                                  "")
    Private XMP_Urgency_Scheme As New XMP_Tag_Scheme( _
                                                  New String() {"photoshop:Urgency"}, _
                                                  "", _
                                                  "")
    ''' <summary>
    ''' Items read here get an IPTC\ prefix before they are added as categories; on write, only
    ''' categories with IsIPTC set are listed, by their IPTCCategoryPath.
    ''' </summary>
    Private XMP_DPCategory_Scheme As New XMP_Tag_Scheme( _
                                                  New String() {"digitalpro:Category"}, _
                                                  "", _
                                                  "")
    Private XMP_DPKeyword_Scheme As New XMP_Tag_Scheme( _
                                                  New String() {"digitalpro:Keyword"}, _
                                                  "", _
                                                  "")
    Private XMP_Category_Scheme As New XMP_Tag_Scheme( _
                                                  New String() {"photoshop:Category"}, _
                                                  "", _
                                                  "")
    ''' <summary>
    ''' WriteToXMP writes this from eMeta.Categories alongside digitalpro:Category; LoadIntoMeta
    ''' does not read it back.
    ''' </summary>
    Private XMP_SupplementalCategory_Scheme As New XMP_Tag_Scheme( _
                                                  New String() {"photoshop:SupplementalCategories"}, _
                                                  "", _
                                                  "")

    ''' <summary>
    ''' Three tags hold the document identifier. LoadIntoMeta tries them in the order xapMM or
    ''' xmpMM, Iptc4xmpExt:DigImageGUID, digitalpro:DocumentID, and WriteToXMP writes all three.
    ''' </summary>
    Private XMP_DP_DocumentID_Scheme As New XMP_Tag_Scheme( _
                                                  New String() {"digitalpro:DocumentID"}, _
                                                  "", _
                                                  "")
    Private XMPExt_DocumentID_Scheme As New XMP_Tag_Scheme( _
                                                  New String() {"Iptc4xmpExt:DigImageGUID"}, _
                                                  "", _
                                                  "")
    Private XMP_DocumentID_Scheme As New XMP_Tag_Scheme( _
                                                  New String() {"xapMM:DocumentID", "xmpMM:DocumentID"}, _
                                                 "", _
                                                  "")
    ''' <summary>
    ''' LoadIntoMeta reads this only when the identifier came from DigImageGUID; WriteToXMP writes
    ''' it on every call, generating one first if it is empty.
    ''' </summary>
    Private XMP_InstanceID_Scheme As New XMP_Tag_Scheme( _
                                                  New String() {"xapMM:InstanceID", "xmpMM:InstanceID"}, _
                                                 "", _
                                                  "")
    ''' <summary>
    ''' Written from DP.SPLicense.UserName on every WriteToXMP and never read by LoadIntoMeta.
    ''' </summary>
    Private XMP_DP_Author_Scheme As New XMP_Tag_Scheme( _
                                                  New String() {"digitalpro:Author"}, _
                                                  "", _
                                                  "")
    ''' <summary>
    ''' SaveTo is given explicitly, so a missing version is created as digitalpro:Version, while an
    ''' existing dp:version element or attribute is still updated in place.
    ''' </summary>
    Private XMP_DP_Version_Scheme As New XMP_Tag_Scheme( _
                                                  New String() {"digitalpro:Version", "dp:version"}, _
                                                  "digitalpro:Version", _
                                                  "")

#End Region

#Region "Exif Properties"
    ''' <summary>
    ''' crs:WhiteBalance is tried first. LoadIntoMeta maps the text "0" and "1" to Auto and Manual
    ''' and keeps any other text as it is.
    ''' </summary>
    Private XMP_EXIF_WhiteBalance_Scheme As New XMP_Tag_Scheme( _
                                                          New String() {"crs:WhiteBalance", "exif:WhiteBalance"}, _
                                                          "", _
                                                          "")
    Private XMP_EXIF_LensInfo_Scheme As New XMP_Tag_Scheme( _
                                                          New String() {"aux:Lens"}, _
                                                          "", _
                                                          "")
    ''' <summary>
    ''' exif:FNumber is the fallback when exif:ApertureValue is absent; both are parsed as "n/d"
    ''' rationals.
    ''' </summary>
    Private XMP_EXIF_ApertureValue_Scheme As New XMP_Tag_Scheme( _
                                                          New String() {"exif:ApertureValue", "exif:FNumber"}, _
                                                          "", _
                                                          "")
    Private XMP_EXIF_ExposureBiasValue_Scheme As New XMP_Tag_Scheme( _
                                                          New String() {"exif:ExposureBiasValue"}, _
                                                          "", _
                                                          "")
    Private XMP_EXIF_CaptureDate_Scheme As New XMP_Tag_Scheme( _
                                                          New String() {"exif:DateTimeOriginal"}, _
                                                          "", _
                                                          "")
    Private XMP_EXIF_ShutterSpeed_Scheme As New XMP_Tag_Scheme( _
                                                          New String() {"exif:ExposureTime"}, _
                                                          "", _
                                                          "")
    Private XMP_EXIF_FocalLength_Scheme As New XMP_Tag_Scheme( _
                                                          New String() {"exif:FocalLength"}, _
                                                          "", _
                                                          "")
    ''' <summary>
    ''' Read as a rational and reduced to a whole number by integer division before it is stored in
    ''' EXIF.NikonDistance.
    ''' </summary>
    Private XMP_EXIF_SubjectDistanceRange_Scheme As New XMP_Tag_Scheme( _
                                                         New String() {"exif:SubjectDistanceRange"}, _
                                                         "", _
                                                         "")
    Private XMP_EXIF_Max_ApertureValue_Scheme As New XMP_Tag_Scheme( _
                                                         New String() {"exif:MaxApertureValue"}, _
                                                         "", _
                                                         "")

#End Region

    ''' <summary>
    ''' Parameterless constructor; fName stays Nothing.
    ''' </summary>
    Friend Sub New()
    End Sub


    Friend Sub New(ByVal filename As String)
        fName = filename
    End Sub

    ''' <summary>
    ''' Fills Meta.XMP.RawData from the image or its sidecar and reports whether XMP was loaded.
    ''' MetaPath is the image file and hasXMP the sidecar path, which may be Nothing, empty or point
    ''' to no file. When Force is False and RawData is already set, it returns True without touching
    ''' the disk. Failures during parsing are logged through dpEx rather than thrown, and paths that
    ''' end without a Return give False.
    ''' </summary>
    Friend Shared Function LoadXMP(ByVal Meta As imageDB.ImageMetaData, ByVal MetaPath As String, ByVal hasXMP As String, ByVal Force As Boolean) As Boolean
        Dim cXMP As New XmpParser
        If Force OrElse Meta.XMP.RawData Is Nothing Then
            Try
                Dim XName As String
                Dim MetaToLoad As XmlDocument
                'Pulls XMP from the image or image segment
                Try
                    ' A Nothing result, meaning no packet came from the image itself, sends PSD
                    ' files on to the resource scan below.
                    MetaToLoad = cXMP.ParseFromImage(MetaPath)
                    If MetaToLoad Is Nothing Then
                        Try
                            If dpIsPSD(MetaPath) Then
                                Dim ResParser As New PhotoshopResourceParser
                                Dim XMPResources As PhotoshopResourceCollection = ResParser.ParseFromImage(MetaPath)
                                If XMPResources IsNot Nothing Then
                                    For Each Res As PhotoshopResource In XMPResources
                                        dpLog("Checking PSD Resource: ", Res.ID.ToString, False)
                                        ' Every resource is logged by ID, and each one with ID
                                        ' 1060 is decoded as UTF-8 and loaded as XML, so a later
                                        ' match replaces an earlier one.
                                        If Res.ID = 1060 Then
                                            Try
                                                MetaToLoad = New XmlDocument
                                                Dim rawData As Byte() = CType(Res.Data, Byte())
                                                MetaToLoad.LoadXml(System.Text.Encoding.UTF8.GetString(rawData))
                                            Catch ex As Exception
                                                dpEx(ex, "Unable to parse Photoshop XMP Resource or save XMP segment Date to file, not harmful.", False)
                                            End Try
                                        End If
                                    Next
                                End If
                            End If
                        Catch ex As Exception
                            dpEx(ex, "Failed to parse Photoshop Resources from: " & MetaPath, False)
                        End Try
                    End If

                    ' The parsed packet is cached at once, stamped with the load time and the
                    ' image's write time, even if a sidecar later replaces it.
                    If MetaToLoad IsNot Nothing Then
                        Meta.XMP.RawData = MetaToLoad
                        Meta.XMP.XMPSegmentDate = Now
                        Meta.XMP.XMPFileDateUTC = System.IO.File.GetLastWriteTimeUtc(MetaPath)
                        ' The record is saved here only when DPDB.ThreadSafe hands back this same
                        ' object and the current thread is neither WriteMetaDataThread nor
                        ' PreviewGenerationThread; the branches below that accept a source call
                        ' Save without this check.
                        If DPDB.ThreadSafe(Meta, False) Is Meta AndAlso System.Threading.Thread.CurrentThread.Name <> "WriteMetaDataThread" AndAlso System.Threading.Thread.CurrentThread.Name <> "PreviewGenerationThread" Then
                            Meta.Save()
                        End If
                    End If
                Catch ex As Exception
                    ' On a parse failure, the raw packet bytes are logged for diagnosis and
                    ' MetaToLoad is cleared, so the sidecar branch below decides the result.
                    dpEx(ex, "Failed to parse XMP segment in image: " & MetaPath, False)
                    Try
                        Dim bytes() As Byte = cXMP.BytesFromImage(MetaPath)
                        If bytes IsNot Nothing Then
                            Dim XMPString As String = System.Text.Encoding.UTF8.GetString(bytes)
                            dpLog("XMP Got Bytes: " & XMPString, "", True)
                        End If
                    Catch ex2 As Exception
                        dpEx(ex2, "Failed to read XMP Bytes", False)
                    End Try
                    cXMP = Nothing
                    MetaToLoad = Nothing
                End Try

                ' A parsed segment with no usable sidecar path is final. An existing sidecar
                ' instead goes through the age test below, even when the segment parsed.
                If MetaToLoad IsNot Nothing AndAlso (hasXMP Is Nothing OrElse hasXMP = "" OrElse Not System.IO.File.Exists(hasXMP)) Then
                    'Successful XMP segment parse from image. Trust the image segment over any XMP file
                    If MetaToLoad IsNot Nothing Then
                        Meta.XMP.RawData = MetaToLoad
                        Meta.Save()
                        Return True
                    Else
                        Meta.XMP.RawData = Nothing
                        Meta.Save()
                        Return False
                    End If
                Else
                    'Check for an XMP sidecar-file.
                    XName = hasXMP
                    If XName IsNot Nothing AndAlso XName <> "" AndAlso System.IO.File.Exists(XName) Then
                        ' Ticks are 100 ns, so 36000000000 ticks is one hour, and the sidecar is
                        ' loaded when its write time is at most an hour earlier than the image's.
                        ' Example: with the image written at 10:00 UTC, a sidecar from 09:30 is
                        ' accepted and one from 08:30 is not.
                        If System.IO.File.GetLastWriteTimeUtc(XName).Ticks >= System.IO.File.GetLastWriteTimeUtc(MetaPath).Ticks - 36000000000.0 Then
                            MetaToLoad = New XmlDocument
                            Try
                                ' Load replaces whatever the segment parse cached, and the
                                ' recorded file time becomes the sidecar's.
                                MetaToLoad.Load(XName)
                                Meta.XMP.XMPFileDateUTC = System.IO.File.GetLastWriteTimeUtc(XName)
                                Meta.XMP.RawData = MetaToLoad
                                Meta.Save()
                                Return True
                            Catch ex As Exception
                                dpEx(ex, "Failed to load XMP or update file save time", False)
                                MetaToLoad = Nothing
                                ' A sidecar that cannot be parsed returns False, even when the
                                ' image segment was cached above.
                                Return False
                            End Try
                        Else
                            ' If both exist, boil down who is newest
                            If System.IO.File.GetLastWriteTimeUtc(XName) > System.IO.File.GetLastWriteTimeUtc(MetaPath) Then
                                ' In this branch the sidecar is more than an hour older than the
                                ' image, so the comparison records the image's time; RawData keeps
                                ' whatever the segment parse cached.
                                Meta.XMP.XMPFileDateUTC = System.IO.File.GetLastWriteTimeUtc(XName)
                            Else
                                Meta.XMP.XMPFileDateUTC = System.IO.File.GetLastWriteTimeUtc(MetaPath)
                            End If
                            ' After this save, control reaches the end of the function and returns
                            ' False; the same happens when no segment was parsed and hasXMP names
                            ' no existing file.
                            Meta.Save()
                        End If
                    End If
                End If
            Catch ex As Exception
                dpEx(ex, "Failed to parse XMP file", False)
                Return False
            End Try
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Chooses the document to read: an explicit xDoc, else the cached RawData when tImage.LoadXMP
    ''' returns True, else an empty skeleton from XMPSeed. With the skeleton no tags are found, so
    ''' LoadIntoMeta only assigns a new DocumentID, and only when the record has none.
    ''' </summary>
    Friend Function ReadIntoMeta(ByVal tImage As clImage, ByVal xDoc As XmlDocument, ByVal Force As Boolean) As Boolean
        Dim xmlDoc As XmlDocument
        If xDoc IsNot Nothing Then
            xmlDoc = xDoc
        ElseIf tImage.LoadXMP(Force) Then
            xmlDoc = tImage.Meta.XMP.RawData
        Else
            xmlDoc = XMPSeed()
        End If
        Return LoadIntoMeta(tImage.Meta, xmlDoc)
    End Function

    ''' <summary>
    ''' Copies tag values from xmlDoc into eMeta through Stash, leaving each field untouched when
    ''' its tag is absent, so existing database values survive a sparse packet. Properties passed to
    ''' Stash's ByRef parameter are written back by Visual Basic after each call. Returns False only
    ''' when an exception escapes the steps below; Stash logs and swallows its own errors.
    ''' </summary>
    Friend Function LoadIntoMeta(ByVal eMeta As imageDB.ImageMetaData, ByRef xmlDoc As XmlDocument) As Boolean

        ' xmlDoc is ByRef, so a caller that passes Nothing gets this new empty document back.
        If xmlDoc Is Nothing Then xmlDoc = New XmlDocument
        ' The table is rebuilt on this document's name table on every load; PutBack reads it
        ' later.
        xns = New DPNamespaceManager(xmlDoc.NameTable)
        Try
            With eMeta
                Stash(xmlDoc, XMP_IntellectualGenre_Scheme, .XMP.IntellectualGenre)
                Stash(xmlDoc, XMP_Location_Scheme, .XMP.Location)
                Stash(xmlDoc, XMP_CreatorCity_Scheme, .XMP.CreatorCity)
                Stash(xmlDoc, XMP_CreatorCountry_Scheme, .XMP.CreatorCountry)
                Stash(xmlDoc, XMP_CreatorAddress_Scheme, .XMP.CreatorAddress)
                Stash(xmlDoc, XMP_CreatorPostalCode_Scheme, .XMP.CreatorPostalCode)
                Stash(xmlDoc, XMP_CreatorRegion_Scheme, .XMP.CreatorRegion)
                Stash(xmlDoc, XMP_CreatorEmailWork_Scheme, .XMP.CreatorEmailWork)
                Stash(xmlDoc, XMP_CreatorTelWork_Scheme, .XMP.CreatorTelWork)

                Stash(xmlDoc, XMP_CreatorURLWork_Scheme, .XMP.CreatorURLWork)

                Stash(xmlDoc, XMP_RightsUsageTerms_Scheme, .XMP.RightsUsageTerms)
            End With
            ' Scenes and subject codes pass eMeta as InObject. Stash adds list items only when
            ' InObject is an ImageMetaData.
            Stash(xmlDoc, XMP_Scene_Scheme, eMeta.Scenes, GetType(imageDB.Scene), eMeta)
            ' Items are added one at a time from rdf:li entries, and the lists already on eMeta
            ' are not cleared first.
            Stash(xmlDoc, XMP_SubjectCode_Scheme, eMeta.SubjectCodes, GetType(imageDB.SubjectCode), eMeta)

            'DocumentID
            Stash(xmlDoc, XMP_DocumentID_Scheme, eMeta.XMP.DocumentID)
            ' Because Stash leaves a field as it was when its tag is missing, a DocumentID already
            ' on eMeta stops the fallback chain at this first test.
            If eMeta.XMP.DocumentID Is Nothing OrElse eMeta.XMP.DocumentID = "" Then
                Stash(xmlDoc, XMPExt_DocumentID_Scheme, eMeta.XMP.DocumentID)
                If eMeta.XMP.DocumentID Is Nothing OrElse eMeta.XMP.DocumentID = "" Then
                    Stash(xmlDoc, XMP_DP_DocumentID_Scheme, eMeta.XMP.DocumentID)
                    ' With no identifier in any of the three tags, one new UUID fills DocumentID,
                    ' DP_DocumentID and InstanceID alike.
                    If eMeta.XMP.DocumentID Is Nothing OrElse eMeta.XMP.DocumentID = "" Then
                        Dim DocGUID As String = MakeUUID()
                        eMeta.XMP.DocumentID = DocGUID
                        eMeta.XMP.DP_DocumentID = DocGUID
                        eMeta.XMP.InstanceID = DocGUID
                    End If
                Else
                    ' A digitalpro:DocumentID, when present, is read into DP_DocumentID.
                    Stash(xmlDoc, XMP_DP_DocumentID_Scheme, eMeta.XMP.DP_DocumentID)
                    ' Without a digitalpro:DocumentID, DP_DocumentID mirrors the DigImageGUID
                    ' value.
                    If eMeta.XMP.DP_DocumentID Is Nothing OrElse eMeta.XMP.DP_DocumentID = "" Then eMeta.XMP.DP_DocumentID = eMeta.XMP.DocumentID
                    Stash(xmlDoc, XMP_InstanceID_Scheme, eMeta.XMP.InstanceID)
                    ' InstanceID is read only on this path; a missing one gets its own new UUID,
                    ' separate from DocumentID.
                    If eMeta.XMP.InstanceID Is Nothing OrElse eMeta.XMP.InstanceID = "" Then eMeta.XMP.InstanceID = MakeUUID()
                End If
            End If

            ' Both keyword tags feed eMeta.Keywords, digitalpro:Keyword first and then dc:subject.
            ' Categories come only from digitalpro:Category, and each name gets an IPTC\ prefix
            ' before AddCategoryByName.
            Stash(xmlDoc, XMP_DPKeyword_Scheme, eMeta.Keywords, GetType(imageDB.Keyword), eMeta)
            Stash(xmlDoc, XMP_Keyword_Scheme, eMeta.Keywords, GetType(imageDB.Keyword), eMeta)
            Stash(xmlDoc, XMP_DPCategory_Scheme, eMeta.Categories, GetType(imageDB.Category), eMeta)

            With eMeta
                Stash(xmlDoc, XMP_City_Scheme, .IPTC.City)
                Stash(xmlDoc, XMP_State_Scheme, .IPTC.State)
                ' Country_0 receives the country code tag and Country_1 the country name tag.
                Stash(xmlDoc, XMP_CountryCode_Scheme, .IPTC.Country_0)
                Stash(xmlDoc, XMP_Country_Scheme, .IPTC.Country_1)
                Stash(xmlDoc, XMP_Rights_Scheme, .IPTC.Copyright)
                Stash(xmlDoc, XMP_Creator_Scheme, .IPTC.Byline)
                Stash(xmlDoc, XMP_CreatorJobTitle_Scheme, .IPTC.ByTitle)
                Stash(xmlDoc, XMP_Description_Scheme, .IPTC.Caption)
                Stash(xmlDoc, XMP_CaptionWriter_Scheme, .IPTC.Caption_Writer)
                Stash(xmlDoc, XMP_Headline_Scheme, .IPTC.Headline)
                Stash(xmlDoc, XMP_Instructions_Scheme, .IPTC.Special_Instructions)
                Stash(xmlDoc, XMP_Provider_Scheme, .IPTC.Credit)
                Stash(xmlDoc, XMP_Source_Scheme, .IPTC.Source)
                Stash(xmlDoc, XMP_Title_Scheme, .IPTC.Object_Name)
                Stash(xmlDoc, XMP_Urgency_Scheme, .IPTC.Urgency)
            End With

            With eMeta
                'Stuff Rating
                Stash(xmlDoc, XMP_Rating_Scheme, eMeta.Rating)

                'Stuff EXIF WB Value
                Dim strWB As String = ""
                ' strWB starts empty, so it stays empty when neither white-balance tag exists, and
                ' EXIF.WB is then left unchanged.
                Stash(xmlDoc, XMP_EXIF_WhiteBalance_Scheme, strWB)
                If strWB = "0" Then
                    eMeta.EXIF.WB = "Auto"
                ElseIf strWB = "1" Then
                    eMeta.EXIF.WB = "Manual"
                ElseIf Not strWB = "" Then
                    eMeta.EXIF.WB = strWB
                End If

            End With
            With eMeta
                'Stash EXIF MetaData
                Try
                    ' Each rational gets a fresh eRational, so a value from one tag cannot leak
                    ' into the next, and the EXIF field is assigned only when Stash returns True.
                    Dim RationalType As System.Type = GetType(exifCode.eRational)
                    Dim RationalValue As exifCode.eRational

                    RationalValue = New exifCode.eRational
                    If Stash(xmlDoc, XMP_EXIF_ApertureValue_Scheme, RationalValue, RationalType) Then
                        .EXIF.FStop = RationalValue
                    End If
                    RationalValue = New exifCode.eRational
                    If Stash(xmlDoc, XMP_EXIF_ExposureBiasValue_Scheme, RationalValue, RationalType) Then
                        .EXIF.EComp = RationalValue
                    End If
                    RationalValue = New exifCode.eRational
                    If Stash(xmlDoc, XMP_EXIF_ShutterSpeed_Scheme, RationalValue, RationalType) Then
                        .EXIF.ShutterSpeed = RationalValue
                    End If
                    RationalValue = New exifCode.eRational
                    If Stash(xmlDoc, XMP_EXIF_FocalLength_Scheme, RationalValue, RationalType) Then
                        .EXIF.FocalLength = RationalValue
                    End If
                    RationalValue = New exifCode.eRational
                    If Stash(xmlDoc, XMP_EXIF_SubjectDistanceRange_Scheme, RationalValue, RationalType) Then
                        ' The Denominator test avoids division by zero; integer division
                        ' truncates, so "7/2" gives 3.
                        If RationalValue.Denominator > 0 Then
                            .EXIF.NikonDistance = RationalValue.Numerator \ RationalValue.Denominator
                        End If
                    End If
                    RationalValue = New exifCode.eRational
                    If Stash(xmlDoc, XMP_EXIF_Max_ApertureValue_Scheme, RationalValue, RationalType) Then
                        .EXIF.MaxAperture = RationalValue
                    End If

                    'read exif capture date
                    Try
                        ' The return value is not used, because Stash's DateTime branch stores the
                        ' parsed date without returning True.
                        Stash(xmlDoc, XMP_EXIF_CaptureDate_Scheme, eMeta.CaptureDate, GetType(DateTime))
                    Catch ex As Exception
                        dpEx(ex, "Failed to read capture date from XMP", False)
                    End Try

                Catch ex As Exception
                    dpEx(ex, "Failed to read Adobe XMP data from: " & .FullPath, False)
                End Try
            End With

            Try
                ' A failure with the lens text is logged on its own, so the method still returns
                ' True.
                Stash(xmlDoc, XMP_EXIF_LensInfo_Scheme, eMeta.EXIF.LensInfo, GetType(String))
            Catch ex As Exception
                dpEx(ex, "Failed to Stash Lens Information String", False)
            End Try
            Return True
        Catch ex As Exception
            dpEx(ex, "Failed to read XMP data from: " & eMeta.FullPath, False)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Writes eMeta's fields into xmlDoc in memory through PutBack. Existing tags are overwritten,
    ''' a missing tag is created when the value is non-empty, and an empty list clears its tag.
    ''' Nothing here saves the document to disk. Exposure values, white balance, lens and capture
    ''' date are read by LoadIntoMeta but are not written back here.
    ''' </summary>
    Friend Function WriteToXMP(ByVal eMeta As imageDB.ImageMetaData, ByRef xmlDoc As XmlDocument) As Boolean

        Try

            ' A table left by an earlier LoadIntoMeta is reused. DPLookupNamespace answers from
            ' its own fixed prefix list, so the name table it was built on does not affect the
            ' URIs it returns.
            If xns Is Nothing Then xns = New DPNamespaceManager(xmlDoc.NameTable)
            PutBack(xmlDoc, XMP_Rating_Scheme, eMeta.Rating)
            PutBack(xmlDoc, XMP_Keyword_Scheme, eMeta.Keywords)
            PutBack(xmlDoc, XMP_DPCategory_Scheme, eMeta.Categories)
            ' The same category list is written to both digitalpro:Category and
            ' photoshop:SupplementalCategories.
            PutBack(xmlDoc, XMP_SupplementalCategory_Scheme, eMeta.Categories)
            PutBack(xmlDoc, XMP_DPKeyword_Scheme, eMeta.Keywords)
            ' Author and version are refreshed on every write, from DP.SPLicense.UserName and
            ' DP.dpVersionNumber.
            PutBack(xmlDoc, XMP_DP_Author_Scheme, DP.SPLicense.UserName)
            PutBack(xmlDoc, XMP_DP_Version_Scheme, DP.dpVersionNumber)

            With eMeta
                'Stash everything else from .XMP : this should include all XMP data edits
                PutBack(xmlDoc, XMP_IntellectualGenre_Scheme, .XMP.IntellectualGenre)
                PutBack(xmlDoc, XMP_Location_Scheme, .XMP.Location)
                PutBack(xmlDoc, XMP_CreatorCity_Scheme, .XMP.CreatorCity)
                PutBack(xmlDoc, XMP_CreatorCountry_Scheme, .XMP.CreatorCountry)
                PutBack(xmlDoc, XMP_CreatorAddress_Scheme, .XMP.CreatorAddress)
                PutBack(xmlDoc, XMP_CreatorPostalCode_Scheme, .XMP.CreatorPostalCode)
                PutBack(xmlDoc, XMP_CreatorRegion_Scheme, .XMP.CreatorRegion)
                PutBack(xmlDoc, XMP_CreatorEmailWork_Scheme, .XMP.CreatorEmailWork)
                PutBack(xmlDoc, XMP_CreatorTelWork_Scheme, .XMP.CreatorTelWork)
                PutBack(xmlDoc, XMP_CreatorURLWork_Scheme, .XMP.CreatorURLWork)

                'Don't write UTC to the image... This is a filesystem property

                PutBack(xmlDoc, XMP_RightsUsageTerms_Scheme, .XMP.RightsUsageTerms)

            End With
            ' Scene and subject-code lists go through WriteBag, which writes an rdf:li only for
            ' Keyword, Category and String items; items of any other type add nothing.
            PutBack(xmlDoc, XMP_Scene_Scheme, eMeta.Scenes)
            PutBack(xmlDoc, XMP_SubjectCode_Scheme, eMeta.SubjectCodes)

            With eMeta
                'DocumentID old IIDX- new Iptc4XmpExt
                If .XMP.DocumentID Is Nothing OrElse .XMP.DocumentID = "" Then
                    ' An empty DocumentID is filled from DP_DocumentID, or both get one new UUID,
                    ' so DigImageGUID and xapMM:DocumentID below always receive the same non-empty
                    ' value.
                    If .XMP.DP_DocumentID Is Nothing OrElse .XMP.DP_DocumentID = "" Then
                        .XMP.DocumentID = MakeUUID()
                        .XMP.DP_DocumentID = .XMP.DocumentID
                    Else
                        .XMP.DocumentID = .XMP.DP_DocumentID
                    End If
                End If
                PutBack(xmlDoc, XMPExt_DocumentID_Scheme, .XMP.DocumentID)
                PutBack(xmlDoc, XMP_DocumentID_Scheme, .XMP.DocumentID)

                ' digitalpro:DocumentID keeps its own value, which can differ from DocumentID when
                ' both were already set.
                PutBack(xmlDoc, XMP_DP_DocumentID_Scheme, .XMP.DP_DocumentID)

                If .XMP.InstanceID Is Nothing OrElse .XMP.InstanceID = "" Then .XMP.InstanceID = MakeUUID()

                PutBack(xmlDoc, XMP_InstanceID_Scheme, .XMP.InstanceID)

                PutBack(xmlDoc, XMP_City_Scheme, .IPTC.City)
                PutBack(xmlDoc, XMP_State_Scheme, .IPTC.State)
                PutBack(xmlDoc, XMP_CountryCode_Scheme, .IPTC.Country_0)
                PutBack(xmlDoc, XMP_Country_Scheme, .IPTC.Country_1)

                PutBack(xmlDoc, XMP_Rights_Scheme, .IPTC.Copyright)

                PutBack(xmlDoc, XMP_CreatorWrite_Scheme, .IPTC.Byline)
                PutBack(xmlDoc, XMP_CreatorJobTitle_Scheme, .IPTC.ByTitle)

                PutBack(xmlDoc, XMP_Description_Scheme, .IPTC.Caption)
                PutBack(xmlDoc, XMP_CaptionWriter_Scheme, .IPTC.Caption_Writer)
                PutBack(xmlDoc, XMP_Headline_Scheme, .IPTC.Headline)
                PutBack(xmlDoc, XMP_Instructions_Scheme, .IPTC.Special_Instructions)
                PutBack(xmlDoc, XMP_Provider_Scheme, .IPTC.Credit)
                PutBack(xmlDoc, XMP_Source_Scheme, .IPTC.Source)
                PutBack(xmlDoc, XMP_Title_Scheme, .IPTC.Object_Name)
                PutBack(xmlDoc, XMP_Urgency_Scheme, .IPTC.Urgency)
            End With

            Return True

        Catch ex As Exception
            dpEx(ex, "Failed to write XMP file", False)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Searches xmlDoc for the scheme's names in order and copies the first value found into
    ''' StoreIn, returning True when a value was stored. For each name it checks elements first,
    ''' then attributes on rdf:Description, then attributes on Iptc4xmpCore:CreatorContactInfo.
    ''' StoreIn's runtime type picks the handling: for list collections, items are added through
    ''' InObject; an eRational is parsed from "n/d"; a DateTime goes through XMPDatetoDate; anything
    ''' else receives the text. Errors are logged and give False.
    ''' </summary>
    Private Function Stash(ByVal xmlDoc As XmlDocument, ByVal xmpTags As XMP_Tag_Scheme, _
                           ByRef StoreIn As Object, _
                           Optional ByVal OfType As Object = Nothing, Optional ByVal InObject As Object = Nothing) As Boolean

        'Looks for the Specific Objects Specific Type within the InObject
        Dim TagData As Object
        Dim UseDescription As Boolean = False

        Dim ThisNode As String
        Dim FoundNode As Xml.XmlElement
        Dim IsBag As Boolean
        Dim ListValue As Xml.XmlElement
        Dim DescAttrValue As String
        Dim DescAttribute As Xml.XmlNode
        Dim DescriptionNode As Xml.XmlElement
        Dim ContactAttrValue As String
        Dim ContactAttribute As Xml.XmlNode
        Dim ContactNode As Xml.XmlElement

        Try

            TagData = Nothing
            If InObject IsNot Nothing Then
                TagData = InObject
            End If

            'find the 1st tag
            For Each ThisNode In xmpTags.FoundAt
                'check in /rdf/description/imatag
                For Each FoundNode In xmlDoc.GetElementsByTagName(ThisNode)
                    ' UseDescription is never reset between names, so an attribute that exists but
                    ' is empty still stops the attribute and contact searches for every later
                    ' name.
                    UseDescription = True
                    ' For lists, only the first matching element is used, and IsBag reports
                    ' whether it held any rdf:li; an element with no items returns False at once
                    ' without trying later names.
                    If TypeOf StoreIn Is Collection OrElse TypeOf StoreIn Is DevExpress.Xpo.XPCollection Then
                        IsBag = False
                        ' GetElementsByTagName searches all descendants, so items nested in an
                        ' rdf:Bag or an rdf:Seq are found the same way.
                        For Each ListValue In FoundNode.GetElementsByTagName("rdf:li")
                            If TypeOf TagData Is imageDB.ImageMetaData Then
                                If OfType Is GetType(imageDB.Scene) Then
                                    CType(TagData, imageDB.ImageMetaData).AddSceneByName(ListValue.InnerText, False, False)
                                ElseIf OfType Is GetType(imageDB.SubjectCode) Then
                                    CType(TagData, imageDB.ImageMetaData).AddSubjectByName(ListValue.InnerText, False, False)
                                ElseIf OfType Is GetType(imageDB.Keyword) Then
                                    CType(TagData, imageDB.ImageMetaData).AddKeywordByName("", ListValue.InnerText, False, False)
                                ElseIf OfType Is GetType(imageDB.Category) Then
                                    CType(TagData, imageDB.ImageMetaData).AddCategoryByName("", "IPTC\" & ListValue.InnerText, False, True)
                                End If
                            Else
                                ' Without an ImageMetaData in InObject the items are only logged,
                                ' yet IsBag still becomes True.
                                dpLog("Got funky Xmp object", "", False)
                            End If
                            IsBag = True
                        Next
                        Return IsBag
                    Else
                        ' A String property holding Nothing fails this TypeOf test, but the last
                        ' branch stores the same text.
                        If TypeOf StoreIn Is String Then
                            StoreIn = FoundNode.InnerText
                            Return True
                        ElseIf TypeOf StoreIn Is exifCode.eRational Then
                            ' Stash reports True even when the text has no slash and the eRational
                            ' was left as it came in.
                            XMPRationalToERational(FoundNode.InnerText, StoreIn)
                            Return True
                        ElseIf TypeOf StoreIn Is DateTime Then
                            ' There is no Return here, so the loop goes on: a later matching
                            ' element overwrites the date, and Stash ends with False.
                            StoreIn = XMPDatetoDate(FoundNode.InnerText, False)
                        Else
                            StoreIn = FoundNode.InnerText
                            Return True
                        End If
                    End If
                Next

                If Not UseDescription Then
                    'check in  /rdf/description for attribute
                    DescAttrValue = ""
                    ' Attributes are read from rdf:Description elements, the compact RDF form for
                    ' simple properties; an empty attribute is skipped and the search moves on to
                    ' the next description.
                    For Each DescriptionNode In xmlDoc.GetElementsByTagName("rdf:Description")
                        DescAttribute = DescriptionNode.Attributes.GetNamedItem(ThisNode)
                        If Not DescAttribute Is Nothing Then
                            DescAttrValue = DescAttribute.InnerText
                            UseDescription = True
                            If DescAttrValue <> "" Then
                                If TypeOf StoreIn Is String Then
                                    StoreIn = DescAttrValue
                                    Return True
                                ElseIf TypeOf StoreIn Is exifCode.eRational Then
                                    XMPRationalToERational(DescAttrValue, StoreIn)
                                    Return True
                                ElseIf TypeOf StoreIn Is DateTime Then
                                    StoreIn = XMPDatetoDate(DescAttrValue, False)
                                Else
                                    StoreIn = DescAttrValue
                                    Return True
                                End If
                            End If
                        End If
                    Next
                End If

                If Not UseDescription Then
                    'check in  /rdf/Iptc4xmpCore:CreatorContactInfo for attribute
                    ContactAttrValue = ""
                    ' Contact fields may also appear as attributes of
                    ' Iptc4xmpCore:CreatorContactInfo itself; this branch stores the text whatever
                    ' StoreIn's type.
                    For Each ContactNode In xmlDoc.GetElementsByTagName("Iptc4xmpCore:CreatorContactInfo")
                        ContactAttribute = ContactNode.Attributes.GetNamedItem(ThisNode)
                        If Not ContactAttribute Is Nothing Then
                            ContactAttrValue = ContactAttribute.InnerText
                            If ContactAttrValue <> "" Then
                                StoreIn = ContactAttrValue
                                Return True
                            End If
                        End If
                    Next
                End If
            Next

            Return False

        Catch ex As Exception
            ' After logging, the function ends without a Return and so gives False.
            dpEx(ex, "Failed to stash XMP tag into metadata", False)
        End Try

    End Function

    ''' <summary>
    ''' Splits the text at "/" and assigns the two parts to Numerator and Denominator; "28/10" gives
    ''' 28 and 10. Text without a slash leaves inRational untouched, and any part after a second
    ''' slash is ignored.
    ''' </summary>
    Friend Sub XMPRationalToERational(ByVal xmpValue As String, ByRef inRational As exifCode.eRational)
        Dim splitResult() As String = xmpValue.Split(New [Char]() {"/"c})
        If splitResult.Length > 1 Then
            inRational.Numerator = splitResult(0)
            inRational.Denominator = splitResult(1)
        End If
    End Sub

    ''' <summary>
    ''' Writes DataValue into every tag of the scheme already in xmlDoc, as element text or as an
    ''' rdf:Description attribute. A new tag is created only when none was found and the value is a
    ''' non-empty String or a non-empty list. SaveTo is split at its first colon into prefix and
    ''' local name, and the prefix must be registered in DPNamespaceManager for creation to succeed.
    ''' Errors are logged and can leave the document partly updated.
    ''' </summary>
    Private Sub PutBack(ByVal xmlDoc As XmlDocument, ByVal xmpTags As XMP_Tag_Scheme, _
                        ByRef DataValue As Object)
        'xmpTags as passed in refers to the Place to stash
        Dim TagParent As Xml.XmlElement
        Dim RDFParent As Xml.XmlElement

        Dim ThisValue As Object
        ' Integers such as a rating are turned into text first, so they take the String paths,
        ' including creation of a missing tag.
        If TypeOf DataValue Is Integer Then
            ThisValue = DataValue.ToString
        Else
            ThisValue = DataValue
        End If

        RDFParent = Nothing
        TagParent = Nothing

        Try
            For Each ThisNode As String In xmpTags.FoundAt
                For Each FoundNode As Xml.XmlElement In xmlDoc.GetElementsByTagName(ThisNode)
                    ' RemoveAll drops the element's children and attributes before the new rdf:Bag
                    ' goes in; an empty list leaves the element present but empty.
                    If TypeOf ThisValue Is Collection OrElse TypeOf ThisValue Is DevExpress.Xpo.XPCollection Then
                        FoundNode.RemoveAll()
                        If ThisValue.count > 0 Then
                            If WriteBag(xmlDoc, FoundNode, ThisValue) Then
                                RDFParent = FoundNode
                            End If
                        End If
                    Else
                        ' Setting InnerText replaces all of the element's children, including any
                        ' rdf:Alt or rdf:Seq wrapper, with a single text node.
                        FoundNode.InnerText = ThisValue
                        RDFParent = FoundNode
                    End If
                Next
            Next
            ' Attribute forms are updated too, on every rdf:Description that carries one of the
            ' names, so one value can land in several places.
            If Not TypeOf ThisValue Is Collection AndAlso Not TypeOf ThisValue Is DevExpress.Xpo.XPCollection Then
                'Look in Description as well
                For Each ThisNode As String In xmpTags.FoundAt
                    For Each FoundNode As Xml.XmlElement In xmlDoc.GetElementsByTagName("rdf:Description")
                        Dim FoundAttribute As Xml.XmlNode
                        FoundAttribute = FoundNode.Attributes.GetNamedItem(ThisNode)
                        If Not FoundAttribute Is Nothing Then
                            FoundAttribute.InnerText = ThisValue.ToString
                            RDFParent = FoundNode
                        End If
                    Next
                Next
            End If
        Catch ex As Exception
            dpEx(ex, "Error finiding tag", False)
        End Try

        ' An empty list never creates a tag; any existing one was already emptied above.
        Dim FoundRDF As Boolean = False
        If TypeOf ThisValue Is DevExpress.Xpo.XPCollection AndAlso CType(ThisValue, DevExpress.Xpo.XPCollection).Count = 0 Then
            FoundRDF = True
        ElseIf TypeOf ThisValue Is Collection AndAlso CType(ThisValue, Collection).Count = 0 Then
            FoundRDF = True
        End If

        ' A tag is created only when nothing was updated above and the value's text is non-empty;
        ' for a list, ToString gives its type name, so any non-empty list qualifies.
        If Not FoundRDF AndAlso RDFParent Is Nothing AndAlso ThisValue IsNot Nothing AndAlso ThisValue.ToString <> "" Then

            Try
                Dim SaveTo As String = xmpTags.SaveTo
                ' SaveTo must contain a colon; without one, IndexOf returns -1, Substring throws,
                ' and the catch below logs it.
                Dim SaveToPrefix As String = SaveTo.Substring(0, SaveTo.IndexOf(":"c))
                Dim SaveToTerm As String = SaveTo.Substring(SaveTo.IndexOf(":"c) + 1)

                If xmpTags.PlaceUnder <> "" Then
                    ' When parent elements exist, the last one in document order becomes the
                    ' parent.
                    For Each FoundNode As Xml.XmlElement In xmlDoc.GetElementsByTagName(xmpTags.PlaceUnder)
                        TagParent = FoundNode
                    Next
                End If

                'does Namespace already exist?
                Dim MatchingNode As Xml.XmlNode = Nothing
                ' Without a parent, the new tag goes into the first rdf:Description that already
                ' declares xmlns for the prefix. Otherwise a new rdf:Description declaring it is
                ' appended to the first rdf:RDF, or to the document's first child when there is no
                ' rdf:RDF.
                If TagParent Is Nothing Then
                    For Each FoundNode As Xml.XmlElement In xmlDoc.GetElementsByTagName("rdf:Description")
                        Dim MatchingAttr As Xml.XmlNode
                        MatchingAttr = FoundNode.Attributes.GetNamedItem("xmlns:" & SaveToPrefix)
                        If Not MatchingAttr Is Nothing Then
                            MatchingNode = FoundNode
                            Exit For
                        End If
                    Next
                    If MatchingNode Is Nothing Then
                        Dim nd As Xml.XmlNode = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "rdf", "Description", RDF_URI)
                        Dim dDescNamespace As System.Xml.XmlAttribute
                        dDescNamespace = xmlDoc.CreateAttribute("xmlns:" & SaveToPrefix)
                        ' DPLookupNamespace reads a VB Collection by key, which throws for a
                        ' prefix that was never registered; the catch below logs it and nothing
                        ' more is created.
                        Dim namespaceVal As String = xns.DPLookupNamespace(SaveToPrefix).ToString
                        If Not namespaceVal Is Nothing Then
                            dDescNamespace.Value = namespaceVal
                        Else
                            dDescNamespace.Value = "UnknownURI#"
                        End If
                        nd.Attributes.Append(dDescNamespace)

                        Dim ndpParent As Xml.XmlNode
                        ndpParent = xmlDoc.GetElementsByTagName("rdf:RDF").Item(0)
                        If Not ndpParent Is Nothing Then
                            ndpParent.AppendChild(nd)
                        Else
                            xmlDoc.ChildNodes(0).AppendChild(nd)
                        End If
                        MatchingNode = nd
                    End If
                    ' For contact fields this creates the CreatorContactInfo element under the
                    ' chosen description, and the field then goes inside it.
                    If xmpTags.PlaceUnder <> "" Then
                        Dim PlaceUnder As String = xmpTags.PlaceUnder
                        Dim PlaceUnderPrefix As String = PlaceUnder.Substring(0, PlaceUnder.IndexOf(":"c))
                        Dim PlaceUnderTerm As String = PlaceUnder.Substring(PlaceUnder.IndexOf(":"c) + 1)
                        Dim ndp As Xml.XmlNode
                        'adds ContactInfo (Address etc)
                        ndp = xmlDoc.CreateNode(Xml.XmlNodeType.Element, PlaceUnder, xns.DPLookupNamespace(PlaceUnderPrefix).ToString)
                        MatchingNode.AppendChild(ndp)
                        TagParent = ndp
                    Else
                        TagParent = MatchingNode
                    End If
                End If

                If Not TagParent Is Nothing Then
                    If TypeOf ThisValue Is String Then
                        Dim FoundMatchingAttr As Boolean = False
                        ' If the parent already carries the tag as an attribute, that attribute is
                        ' set instead of adding a child.
                        If Not TagParent.Attributes Is Nothing AndAlso TagParent.Attributes.Count > 0 Then
                            Dim ndatr As Xml.XmlAttribute
                            ndatr = TagParent.Attributes.GetNamedItem(SaveTo)
                            If Not ndatr Is Nothing Then
                                ndatr.Value = ThisValue.ToString
                                FoundMatchingAttr = True
                            End If
                        End If
                        If Not FoundMatchingAttr Then
                            Dim nd As Xml.XmlNode
                            nd = xmlDoc.CreateNode(Xml.XmlNodeType.Element, SaveToPrefix, SaveToTerm, xns.DPLookupNamespace(SaveToPrefix).ToString)
                            nd.InnerText = ThisValue.ToString

                            ' Example: writing CreatorCity "Paris" into a document without contact
                            ' info first creates CreatorContactInfo. Because that parent is not an
                            ' rdf element, it receives an inner rdf:Description holding
                            ' Iptc4xmpCore:CiAdrCity. The next contact field finds that parent and
                            ' reuses the same inner description.
                            If TagParent.Prefix = "rdf" Then
                                TagParent.AppendChild(nd)
                            Else
                                Dim nderdfs As XmlNodeList = TagParent.GetElementsByTagName("rdf:Description")
                                Dim nd1 As XmlNode
                                If nderdfs Is Nothing OrElse nderdfs.Count = 0 Then
                                    nd1 = xmlDoc.CreateNode(System.Xml.XmlNodeType.Element, "rdf", "Description", RDF_URI)
                                Else
                                    nd1 = nderdfs.Item(0)
                                End If
                                nd1.AppendChild(nd)
                                TagParent.AppendChild(nd1)
                            End If
                        End If
                    ElseIf TypeOf ThisValue Is Collection OrElse TypeOf ThisValue Is DevExpress.Xpo.XPCollection Then
                        ' The new list element is attached only if WriteBag succeeds; WriteBag
                        ' itself appends the rdf:Bag to it.
                        Dim nd As Xml.XmlNode
                        nd = xmlDoc.CreateNode(Xml.XmlNodeType.Element, SaveToPrefix, SaveToTerm, xns.DPLookupNamespace(SaveToPrefix).ToString)
                        If WriteBag(xmlDoc, nd, ThisValue) Then
                            TagParent.AppendChild(nd)
                        End If
                    End If
                End If
            Catch ex As Exception
                dpEx(ex, "Error creating new tag", False)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Appends one rdf:Bag to ToNode, with an rdf:li for each item that yields text, and returns
    ''' True. Nothing or an empty list returns True with nothing written. An object without a count
    ''' member fails the late-bound call and returns False. Because items without text are skipped,
    ''' the bag can end up empty. Any other exception is logged and gives False.
    ''' </summary>
    Private Function WriteBag(ByVal xmldoc As Xml.XmlDocument, ByVal ToNode As XmlNode, ByVal DataValues As Object) As Boolean
        Try
            If DataValues Is Nothing OrElse DataValues.count = 0 Then Return True
        Catch ex As Exception
            dpEx(ex, "No bag to write", False)
            Return False
        End Try

        Try
            Dim nd As XmlNode
            nd = xmldoc.CreateNode(Xml.XmlNodeType.Element, "rdf", "Bag", RDF_URI)

            For Each v In DataValues
                Dim DataValueNode As Xml.XmlNode
                DataValueNode = xmldoc.CreateNode(Xml.XmlNodeType.Element, "rdf", "li", RDF_URI)

                Dim ThisValue As String = Nothing
                If TypeOf v Is imageDB.Keyword Then
                    ' ToNode's prefix decides the keyword form: digitalpro elements get FullPath,
                    ' while dc:subject and all others get KeywordName.
                    If ToNode.Prefix = "digitalpro" Then
                        ThisValue = CType(v, imageDB.Keyword).FullPath
                    Else
                        ThisValue = CType(v, imageDB.Keyword).KeywordName
                    End If
                ElseIf TypeOf v Is imageDB.Category Then
                    ' Only IPTC categories are listed, by IPTCCategoryPath; others give empty text
                    ' and are skipped below.
                    If CType(v, imageDB.Category).IsIPTC Then
                        ThisValue = CType(v, imageDB.Category).IPTCCategoryPath
                    Else
                        ThisValue = ""
                    End If
                ElseIf TypeOf v Is String Then
                    ThisValue = v.ToString
                Else
                    ThisValue = ""
                End If

                If ThisValue IsNot Nothing AndAlso ThisValue <> "" Then
                    DataValueNode.InnerText = ThisValue
                    nd.AppendChild(DataValueNode)
                End If

            Next
            ToNode.AppendChild(nd)
            Return True

        Catch ex As Exception
            dpEx(ex, "Failed to write Bag to XMP", False)
        End Try
    End Function

    ''' <summary>
    ''' Returns a bare x:xmpmeta root holding an empty rdf:RDF. PutBack builds on this skeleton by
    ''' appending rdf:Description elements to that rdf:RDF. If building it fails, the error is
    ''' logged and Nothing is returned.
    ''' </summary>
    Friend Shared Function XMPSeed() As XmlDocument
        Dim xDoc As New XmlDocument

        Try
            Dim nd As XmlNode
            nd = xDoc.CreateNode(Xml.XmlNodeType.Element, "x", "xmpmeta", X_URI)
            xDoc.AppendChild(nd)

            Dim nd2 As XmlNode
            nd2 = xDoc.CreateNode(Xml.XmlNodeType.Element, "rdf", "RDF", RDF_URI)
            nd.AppendChild(nd2)

            Return xDoc

        Catch ex As Exception
            dpEx(ex, "Failed generating XMP seed", False)
        End Try

    End Function

    ''' <summary>
    ''' Expects the layout YYYY-MM-DDThh:mm:ss with fixed character positions. Month, day and year
    ''' are rearranged into month-day-year order and parsed with the invariant culture. Other
    ''' layouts are parsed as a whole; if that also fails, the error goes to the caller, so Stash
    ''' logs it and leaves the stored date as it was.
    ''' </summary>
    Public Shared Function XMPDatetoDate(ByVal inputDate As String, Optional ByVal returnUTC As Boolean = False) As DateTime
        Dim ReturnDate As DateTime
        'returnUTC hasn't been implemented properly
        Try
            ' A date-only value produces " ::" for the time part. The parse then fails, and the
            ' value is parsed as a whole below.
            Dim myDate As String = Mid(inputDate, 6, 2) & "-" & Mid(inputDate, 9, 2) & "-" & Mid(inputDate, 1, 4)
            ' Mid counts from 1, so the year comes from characters 1 to 4, the month from 6 to 7,
            ' the day from 9 to 10, the hour from 12 to 13, the minute from 15 to 16 and the
            ' second from 18 to 19. Anything after character 19 is ignored unless returnUTC is
            ' set.
            myDate = myDate & " " & Mid(inputDate, 12, 2) & ":" & Mid(inputDate, 15, 2) & ":" & Mid(inputDate, 18, 2)
            ReturnDate = DateTime.Parse(myDate, System.Globalization.CultureInfo.InvariantCulture)

            ' The offset is read from character 23 on, which lines up with two fractional-second
            ' digits, as in hh:mm:ss.ff-08:00. A "-" there adds 8/24 of a day through OADate
            ' arithmetic, and any other character subtracts. Stash calls this with False.
            If returnUTC Then
                'Convert it to the UTC Date
                'Assume the stored date is the LocalTime with TimeOffset
                'Subtract the offset from the date to give date adjusted from UTC
                '+01:00 to -08:00
                If Mid(inputDate, 23, 1) = "-" Then
                    'Add the offset to return the actual Date
                    ReturnDate = Date.FromOADate(ReturnDate.ToOADate + CDate(Mid(inputDate, 24, 2) & ":" & Mid(inputDate, 27, 2)).ToOADate)

                Else
                    'Subtract the offset to return the actual Date
                    ReturnDate = Date.FromOADate(ReturnDate.ToOADate - CDate(Mid(inputDate, 24, 2) & ":" & Mid(inputDate, 27, 2)).ToOADate)
                End If
            End If
            Return ReturnDate

        Catch ex As Exception
            Dim parsedDate As DateTime
            If DateTime.TryParse(inputDate, System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.None, parsedDate) Then Return parsedDate
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Describes where one metadata field lives in XMP. FoundAt lists the qualified names that are
    ''' tried in order when reading and all updated when writing. SaveTo is the name created when
    ''' none exists, and PlaceUnder names an optional parent element for new tags.
    ''' </summary>
    Friend Class XMP_Tag_Scheme
        Private mvar_saveto As String
        Public FoundAt As String()
        Public PlaceUnder As String

        ''' <summary>
        ''' An empty or Nothing stored value makes SaveTo return FoundAt(0); for the CreatorCity
        ''' scheme that is Iptc4xmpCore:CiAdrCity.
        ''' </summary>
        Public Property SaveTo() As String
            Get
                If mvar_saveto <> "" Then
                    Return mvar_saveto
                Else
                    Return FoundAt(0)
                End If
            End Get
            Set(ByVal value As String)
                mvar_saveto = value
            End Set
        End Property

        Public Sub New(ByVal found As String(), ByVal save As String, ByVal place As String)
            FoundAt = found
            SaveTo = save
            PlaceUnder = place
        End Sub
    End Class

    ''' <summary>
    ''' An XmlNamespaceManager that also keeps its own prefix-to-URI Collection, filled by
    ''' DPAddNamespace, so PutBack can look up a URI by prefix through DPLookupNamespace.
    ''' </summary>
    Private Class DPNamespaceManager
        Inherits System.Xml.XmlNamespaceManager

        ''' <summary>
        ''' VB Collection with the prefix as key and the URI as item; keys compare
        ''' case-insensitively and must be unique.
        ''' </summary>
        Private DP_NT As New Collection

        Public Sub New(ByVal NT As System.Xml.XmlNameTable)
            MyBase.New(NT)
            ' One Try wraps every registration, so a failure stops the rest; xmp and xap share one
            ' URI, each under its own key.
            Try
                DPAddNamespace("xmp", "http://ns.adobe.com/xap/1.0/")
                DPAddNamespace("xap", "http://ns.adobe.com/xap/1.0/")
                DPAddNamespace("rdf", RDF_URI)
                DPAddNamespace("Iptc4xmpCore", IPTC4XMP_URI)
                DPAddNamespace("Iptc4xmpExt", IPTC4XMPEXT_URI)
                DPAddNamespace("MicrosoftPhoto", "http://ns.microsoft.com/photo/1.0")
                DPAddNamespace("dc", "http://purl.org/dc/elements/1.1/")
                DPAddNamespace("tiff", "http://ns.adobe.com/tiff/1.0/")
                DPAddNamespace("exif", "http://ns.adobe.com/exif/1.0/")
                DPAddNamespace("photoshop", "http://ns.adobe.com/photoshop/1.0/")
                DPAddNamespace("digitalpro", DP_URI)
                DPAddNamespace("x", "NamespaceX#")
                DPAddNamespace("xmpRights", XMPRIGHTS_URI)
                DPAddNamespace("xapMM", XAPMM_URI)
            Catch ex As Exception
                dpEx(ex, "Failed to add Namespace", False)
            End Try
        End Sub

        ''' <summary>
        ''' Registers the pair with the base manager and in DP_NT; Collection.Add takes the item
        ''' first and the key second, hence the order (uri, prefix).
        ''' </summary>
        Public Sub DPAddNamespace(ByVal prefix As String, ByVal uri As String)
            AddNamespace(prefix, uri)
            DP_NT.Add(uri, prefix)
        End Sub

        ''' <summary>
        ''' Returns the URI as Object; an unregistered prefix makes the Collection throw
        ''' ArgumentException instead of returning Nothing.
        ''' </summary>
        Public Function DPLookupNamespace(ByVal prefix As String) As Object
            Return DP_NT(prefix)
        End Function
    End Class
End Class
