' Keeps an image's metadata when it is re-encoded, writes a text sidecar, and supplies sort orders
' for clImage objects. PreserveMetaData reads the image's tags into a fresh dpMeta, applies the
' orientation, DPI and size changes it was asked for, and then hands the EXIF, IPTC, XMP and
' Photoshop resource blocks to the Atalasoft encoder in the way that suits its concrete type
' (JPEG, TIFF or PSD). It must run before the encoder saves, and it releases ImageMetaData when it
' finishes. WriteLibertySideCar copies chosen IPTC fields, a date and the keywords into an
' INI-style .txt file beside the image. The IComparer classes order clImage objects for list
' sorting. All of them except compareFileName load metadata through DP.DPDB.dbSession first and
' put images without Meta after images that have it.
Imports System.Runtime.InteropServices

Partial Public Class clImage



  ''' <summary>
  ''' Sequential layout with a ByValArray of SizeConst 128, so when marshalled the structure carries
  ''' exactly 128 bytes inline rather than a reference to an array.
  ''' </summary>
  <StructLayout(LayoutKind.Sequential)> _
  Structure pBuffer
    <MarshalAs(UnmanagedType.ByValArray, SizeConst:=128)> _
    Public bytes() As Byte
  End Structure

  ''' <summary>
  ''' Sets metadata properties on Encoder; it does not save anything itself. It returns False only
  ''' when reading the standard tags throws, and then the encoder is left untouched. Every other
  ''' path returns True, including a JPEG path whose metadata step threw and was logged.
  ''' </summary>
  Friend Function PreserveMetaData(Encoder As Atalasoft.Imaging.Codec.ImageEncoder, _
                                   Optional KeepOrientation As Boolean = True, _
                                   Optional dpWork As dpWorkspace = Nothing, _
                                   Optional newDPI As Integer = 0, _
                                   Optional SetSize As Boolean = False) As Boolean

    Dim blnChanges As Boolean

    Dim myEXIF As New DPEXIFLib.DPEXIFCtrl
    ' ImageMetaData is rebuilt on every call and set to Nothing near the end, so the parsed tags
    ' exist only while this method runs.
    ImageMetaData = New dpMeta(Me)

    Try
      ' Close follows straight after reading, so everything below works from the tag collections
      ' that GetStandardTags already filled.
      ImageMetaData.GetStandardTags()
      ImageMetaData.Close()
    Catch ex As Exception
      dpEx(ex, "Unable to get meta data for file: " & MetaPath(), False)
      Return False
    End Try

    '================================================================================
    'Set orientation
    '================================================================================
    Dim blnOrientationSet As Boolean = False
    ' The result of RemoveOrientation feeds blnChanges. A successful removal forces the JPEG App1
    ' marker to be rebuilt from EXIFTags instead of being copied unchanged.
    If KeepOrientation = False Then
      blnOrientationSet = ImageMetaData.RemoveOrientation()
    End If

    Dim blnDPISet As Boolean = False
    ' DPI is written two ways: into the tag set through SetDPI, and into Meta.EXIF.DPI as a
    ' fraction. For example, newDPI = 300 leaves Denominator 300 and Numerator 1. A value of 0 or
    ' less leaves both untouched.
    If newDPI > 0 Then
      blnDPISet = ImageMetaData.SetDPI(newDPI)
      Me.Meta.EXIF.DPI.Denominator = newDPI
      Me.Meta.EXIF.DPI.Numerator = 1
    End If

    ' The size comes from dpWork.Image, so a caller must pass dpWork with SetSize for it to take
    ' effect. SetSize alone still counts as a change on the next line.
    If SetSize And (Not dpWork Is Nothing) Then
      ImageMetaData.SetSize(dpWork.Image.Width, dpWork.Image.Height)
      Me.Meta.Width = dpWork.Image.Width
      Me.Meta.Height = dpWork.Image.Height
    End If

    ' With the defaults (KeepOrientation True, newDPI 0, SetSize False) this is False. Unless the
    ' caption step below sets it, the original App1 bytes then pass through as they were.
    blnChanges = blnOrientationSet Or blnDPISet Or SetSize

    'GRAB THE JPEG MARKER INFO (EXIF, IPTC, XMP, COLOR SPACE, COMMENTS, ETC...)

    '================================================================================
    '  A"jpegMarkers" JPEG marker info.  We copy this to the save object so when
    'we save the file, we save all of this info with it... so if this is a 
    'progressive or interlaced scanned image, we will preserve this
    'when we save it.
    Dim MetaMarkers As New Atalasoft.Imaging.Metadata.JpegMarkerCollection
    Dim MetaPSTags As New Atalasoft.Imaging.Metadata.PhotoshopResourceCollection

    ' For all three encoder types, the IPTC caption is copied into the EXIF ImageDescription tag.
    ' This happens only when IPTC tags exist, the description tag already exists (it is never
    ' created here), and the caption is not empty. The change marks blnChanges, so for JPEG the
    ' App1 marker is re-serialised with the new text.
    Select Case True
      Case TypeOf Encoder Is Atalasoft.Imaging.Codec.TiffEncoder, _
           TypeOf Encoder Is Atalasoft.Imaging.Codec.JpegEncoder, _
           TypeOf Encoder Is Atalasoft.Imaging.Codec.PsdEncoder
        If (Not ImageMetaData.IPTCTags Is Nothing AndAlso ImageMetaData.IPTCTags.Count > 0) Then
          If Not Me.ImageMetaData.EXIFTags Is Nothing Then
            Dim tagCaption As Atalasoft.Imaging.Metadata.ExifTag = ImageMetaData.EXIFTags.LookupTag(Atalasoft.Imaging.Metadata.ExifTagID.ImageDescription, Atalasoft.Imaging.Metadata.ExifTagIfd.Standard)

            If Not tagCaption Is Nothing AndAlso Meta.IPTC.Caption <> "" Then
              tagCaption.Data = Me.Meta.IPTC.Caption
              blnChanges = True
            End If
          End If
        End If
    End Select

    ' The JPEG path splits on whether the source had any JPEG markers. With markers, it rebuilds
    ' the marker list one marker at a time. Without them, it builds each block from the parsed
    ' tags.
    If TypeOf Encoder Is Atalasoft.Imaging.Codec.JpegEncoder Then
      Try
        Dim IPTC_Found As Boolean = False
        Dim isEXIF_Converted As Boolean = False

        '================================================================================
        'Record the JPEG markers stored in the image
        If Not ImageMetaData.JPEGMarkers Is Nothing AndAlso ImageMetaData.JPEGMarkers.Count > 0 Then
          ' Every App1 marker is replaced by EXIFTags.ToByteArray when blnChanges is set, and
          ' otherwise copied as it is. App2 markers are not added to MetaMarkers. Every other
          ' marker type is copied unchanged.
          For Each img_mrk As Atalasoft.Imaging.Metadata.JpegMarker In ImageMetaData.JPEGMarkers
            If img_mrk.Type = Atalasoft.Imaging.Metadata.JpegMarkerTypes.App1 AndAlso blnChanges AndAlso Not ImageMetaData.EXIFTags Is Nothing Then
              MetaMarkers.Add(New Atalasoft.Imaging.Metadata.JpegMarker(Atalasoft.Imaging.Metadata.JpegMarkerTypes.App1, ImageMetaData.EXIFTags.ToByteArray))
              isEXIF_Converted = True
            ElseIf img_mrk.Type = Atalasoft.Imaging.Metadata.JpegMarkerTypes.App1 Then
              MetaMarkers.Add(img_mrk)
              isEXIF_Converted = True
            ElseIf img_mrk.Type = Atalasoft.Imaging.Metadata.JpegMarkerTypes.App2 Then
              If Not dpWork Is Nothing AndAlso (Not dpWork.Image.ColorProfile Is Nothing) Then
              End If
            Else
              MetaMarkers.Add(img_mrk)
            End If
            ' A marker whose Type equals 4096 sets IPTC_Found. That later stops the encoder's
            ' IptcTags from being assigned. The marker itself is handled by the branches above.
            If img_mrk.Type = 4096 Then
              IPTC_Found = True
            End If
          Next

          'If the EXIF markers have not been updated, but the existing markers had some exif info in them
          If Not isEXIF_Converted AndAlso Not ImageMetaData.EXIFTags Is Nothing Then
            MetaMarkers.Add(New Atalasoft.Imaging.Metadata.JpegMarker(Atalasoft.Imaging.Metadata.JpegMarkerTypes.App1, ImageMetaData.EXIFTags.ToByteArray))
          End If

          'Get the XMP data
          If Not ImageMetaData.XMPMetaData Is Nothing AndAlso ImageMetaData.XMPMetaData.Length > 0 Then
            ' XMP is assigned only when it is non-empty. A zero-length array leaves the encoder's
            ' Xmp as it was.
            CType(Encoder, Atalasoft.Imaging.Codec.JpegEncoder).Xmp = ImageMetaData.XMPMetaData
          End If

          'Get the IPTC data
          If Not IPTC_Found AndAlso Not ImageMetaData.IPTCTags Is Nothing Then
            CType(Encoder, Atalasoft.Imaging.Codec.JpegEncoder).IptcTags = ImageMetaData.IPTCTags
          End If

          'Set the markers and add in the new meta data markers
          CType(Encoder, Atalasoft.Imaging.Codec.JpegEncoder).AppMarkers = MetaMarkers
        Else
          'If the image may not have had any jpeg markers (no exif, iptc, xmp, etc)
          'Apparently this does happen!

          'EXIF
          If Not ImageMetaData.EXIFTags Is Nothing Then
            ' When the source had no markers at all, App1 holds only the serialised EXIFTags.
            ' MetaMarkers may stay empty and is still assigned.
            MetaMarkers.Add(New Atalasoft.Imaging.Metadata.JpegMarker(Atalasoft.Imaging.Metadata.JpegMarkerTypes.App1, ImageMetaData.EXIFTags.ToByteArray))
          End If

          'JPEG MARKERS
          CType(Encoder, Atalasoft.Imaging.Codec.JpegEncoder).AppMarkers = MetaMarkers

          'IPTC
          If Not ImageMetaData.IPTCTags Is Nothing Then
            CType(Encoder, Atalasoft.Imaging.Codec.JpegEncoder).IptcTags = ImageMetaData.IPTCTags
          End If

          'XMP (If it existed)
          If Not ImageMetaData.XMPMetaData Is Nothing AndAlso ImageMetaData.XMPMetaData.Length > 0 Then
            CType(Encoder, Atalasoft.Imaging.Codec.JpegEncoder).Xmp = ImageMetaData.XMPMetaData
          End If

          'If there is Photoshop info, save that as well
          If Not ImageMetaData.PSTags Is Nothing AndAlso ImageMetaData.PSTags.Count > 0 Then
            ' Photoshop resources go to the JPEG encoder only on this no-marker path, and only
            ' when the collection has at least one entry.
            CType(Encoder, Atalasoft.Imaging.Codec.JpegEncoder).PhotoshopResources = ImageMetaData.PSTags
          End If
        End If

      Catch ex As Exception
        ' A failure here is logged and the method goes on, so the encoder may hold only the
        ' properties set before the exception.
        dpEx(ex, "Failed to encode metadata for JPEG: " & sFullPath, False)
      End Try
    Else
      ' For TIFF, IPTC goes to the encoder's IptcTags, and SupportsIPTC is recorded on the
      ' metadata object.
      If TypeOf Encoder Is Atalasoft.Imaging.Codec.TiffEncoder Then
        'TIFF OVERRIDES - BECAUSE THERE IS A REAL IPTC BLOCK IN TIFF AND NOT MANIPULATED STRING IN PS HEADER
        If Not ImageMetaData.IPTCTags Is Nothing Then
          CType(Encoder, Atalasoft.Imaging.Codec.TiffEncoder).IptcTags = ImageMetaData.IPTCTags
          ImageMetaData.SupportsIPTC = True
        End If

        'If there is XMP info save it too
        If Not ImageMetaData.XMPMetaData Is Nothing AndAlso ImageMetaData.XMPMetaData.Length > 0 Then
          CType(Encoder, Atalasoft.Imaging.Codec.TiffEncoder).Xmp = ImageMetaData.XMPMetaData
        End If

        'If there is Photoshop info, save that as well
        If Not ImageMetaData.PSTags Is Nothing Then
          CType(Encoder, Atalasoft.Imaging.Codec.TiffEncoder).PhotoshopResources = ImageMetaData.PSTags
        Else
          ' PhotoshopResources is always assigned for TIFF. It gets an empty collection when the
          ' source had none.
          CType(Encoder, Atalasoft.Imaging.Codec.TiffEncoder).PhotoshopResources = New Atalasoft.Imaging.Metadata.PhotoshopResourceCollection
        End If
      Else
        ' For PSD, XMP is not set through an Xmp property. It is stored in the Photoshop resource
        ' with ID 1060, the ID this code labels "XMP Data".
        If TypeOf Encoder Is Atalasoft.Imaging.Codec.PsdEncoder Then
          If Not ImageMetaData.IPTCTags Is Nothing Then
            CType(Encoder, Atalasoft.Imaging.Codec.PsdEncoder).IptcTags = ImageMetaData.IPTCTags
          End If

          'If there is Photoshop info, save that as well
          If Not ImageMetaData.PSTags Is Nothing Then
            CType(Encoder, Atalasoft.Imaging.Codec.PsdEncoder).PhotoshopResources = ImageMetaData.PSTags
          End If

          'If there is XMP info save it too
          If Not ImageMetaData.XMPMetaData Is Nothing AndAlso ImageMetaData.XMPMetaData.Length > 0 Then
            'Check for the XMP marker
            Dim blnXMPPresent As Boolean = False

            If Not ImageMetaData.PSTags Is Nothing Then
              ' An existing resource 1060 has its Data overwritten in place inside PSTags, and the
              ' loop stops at the first match. That collection was already assigned to the encoder
              ' above, and it is not assigned again on this path.
              For Each PSR As Atalasoft.Imaging.Metadata.PhotoshopResource In ImageMetaData.PSTags
                If PSR.ID = 1060 Then
                  PSR.Data = ImageMetaData.XMPMetaData
                  blnXMPPresent = True
                  Exit For
                End If
              Next
            End If

            If blnXMPPresent = False Then
              ' No resource 1060 was found, so one is added. PSTags is then assigned to the
              ' encoder again, which covers the case where PSTags was Nothing and the earlier
              ' assignment was skipped.
              Dim newPSR As New Atalasoft.Imaging.Metadata.PhotoshopResource(1060, ImageMetaData.XMPMetaData, "XMP Data")

              If ImageMetaData.PSTags Is Nothing Then
                ImageMetaData.PSTags = New Atalasoft.Imaging.Metadata.PhotoshopResourceCollection
              End If

              ImageMetaData.PSTags.Add(newPSR)
              CType(Encoder, Atalasoft.Imaging.Codec.PsdEncoder).PhotoshopResources = ImageMetaData.PSTags
            End If
          End If
        End If
      End If
    End If

    ' VB Static locals in an instance method keep their values between calls on the same clImage
    ' instance. The settings below are therefore read only on the first call for each instance.
    Static blnLoadedSettings As Boolean = False
    Static blnLoadedMetaDefaults As Boolean = False
    Static blnDefaultIPTC_Byline As Boolean
    Static blnDefaultIPTC_CaptionWriter As Boolean
    Static blnDefaultIPTC_ContactInfo As Boolean
    Static blnDefaultIPTC_CopyRight As Boolean
    Static strDefaultIPTC_Byline As String
    Static strDefaultIPTC_CaptionWriter As String
    Static strDefaultIPTC_Address_Street As String
    Static strDefaultIPTC_Address_City As String
    Static strDefaultIPTC_Address_State As String
    Static strDefaultIPTC_Address_Zip As String
    Static strDefaultIPTC_Address_Country As String
    Static strDefaultIPTC_CopyRight As String
    Static strDefaultIPTC_Address_Phone As String
    Static strDefaultIPTC_Address_URL As String
    Static strDefaultIPTC_Address_Email As String

    ' Each default comes from DP.dpAppSettings under DP.SPLicense.RegName and the "Options"
    ' section, and falls back to "" when the key is absent.
    If blnLoadedSettings = False Then
      blnLoadedSettings = True

      blnDefaultIPTC_Byline = True

      blnLoadedMetaDefaults = True

      strDefaultIPTC_Byline = DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Options", "user_info_name", "")
      blnDefaultIPTC_CaptionWriter = True
      blnLoadedMetaDefaults = True

      strDefaultIPTC_CaptionWriter = DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Options", "business_name", "")
      blnDefaultIPTC_ContactInfo = True
      blnLoadedMetaDefaults = True

      strDefaultIPTC_Address_Street = DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Options", "address", "")
      strDefaultIPTC_Address_City = DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Options", "city", "")
      strDefaultIPTC_Address_State = DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Options", "state", "")
      strDefaultIPTC_Address_Zip = DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Options", "zip", "")
      strDefaultIPTC_Address_Country = DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Options", "country", "")
      blnDefaultIPTC_CopyRight = True
      blnLoadedMetaDefaults = True

      strDefaultIPTC_CopyRight = DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Options", "copyright", "")
      strDefaultIPTC_Address_Phone = DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Options", "creator_work_tel", "")
      strDefaultIPTC_Address_URL = DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Options", "creator_work_url", "")
      strDefaultIPTC_Address_Email = DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Options", "creator_work_email", "")
    End If

    If ImageMetaData.SupportsIPTC Then

    End If

    ' Close is followed by clearing the large members and then the reference itself, so callers
    ' cannot read ImageMetaData after a successful call. The early Return False above leaves it
    ' set.
    If Not ImageMetaData Is Nothing Then
      ImageMetaData.Close()
      ImageMetaData.TIFFTags = Nothing
      ImageMetaData.XMPDocument = Nothing
      ImageMetaData.XMPMetaData = Nothing
      ImageMetaData = Nothing
    End If

    Return True
  End Function

  ''' <summary>
  ''' The sidecar goes beside the image, with the same base name and a .txt extension, under section
  ''' LIBERTY. For example, photos\shot1.jpg writes photos\shot1.txt. Key names are written as they
  ''' stand, including the colon in "Fiscal Year:".
  ''' </summary>
  Friend Function WriteLibertySideCar(ImageName As String) As Boolean

    Dim Shot_Date As String
    Dim fc As Date

    Dim retint As Integer

    'Make path
    Dim sIniFile As String
    Dim sIniSection As String = "LIBERTY"
    sIniFile = IO.Path.Combine(IO.Path.GetDirectoryName(ImageName), IO.Path.GetFileNameWithoutExtension(ImageName) & ".txt")

    retint = iniCode.iniKeySet(sIniFile, sIniSection, "Description", Meta.IPTC.Caption)
    retint = iniCode.iniKeySet(sIniFile, sIniSection, "Plant", Meta.IPTC.Headline)
    retint = iniCode.iniKeySet(sIniFile, sIniSection, "Fiscal Year:", Meta.IPTC.Special_Instructions)
    retint = iniCode.iniKeySet(sIniFile, sIniSection, "Security Level", Meta.IPTC.Transref)
    retint = iniCode.iniKeySet(sIniFile, sIniSection, "Zone", Meta.IPTC.Source)

    Shot_Date = Meta.IPTC.Creation_Date
    fc = Meta.FileCreated

    ' The IPTC creation date is used when it is present. Otherwise the file-created date is
    ' formatted with ToLongDateString, so that text follows the current culture.
    If Shot_Date Is Nothing OrElse Shot_Date = "" Then Shot_Date = fc.ToLongDateString

    retint = iniCode.iniKeySet(sIniFile, sIniSection, "Date", Shot_Date)

    ' Numbered keys, Keyword0, Keyword1 and so on, as the IPTC templates keep their keywords.
    Dim iKW As Integer = 0
    For Each oKW As DigitalPro.imageDB.Keyword In Meta.Keywords
      retint = iniCode.iniKeySet(sIniFile, sIniSection, "Keyword" & iKW.ToString, oKW.KeywordName)
      iKW += 1
    Next

  End Function


  ''' <summary>
  ''' Passes MetaPath(), the result of HasXMP(False) and Force to Meta.LoadXMP, and returns its
  ''' result.
  ''' </summary>
  Friend Function LoadXMP(Force As Boolean) As Boolean
    Return Meta.LoadXMP(MetaPath(), HasXMP(False), Force)
  End Function


End Class

''' <summary>
''' Sorts by Meta.SortPriority, ascending. Priorities 0 and 10 are placed last, and ties are broken
''' by FileTitle ignoring case. For example, priorities 3, 1, 0, 10, 1 sort as the two 1s (by
''' title), then 3, then the 0 and the 10 by title.
''' </summary>
Friend Class comparePriority
  Implements IComparer

  Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
    ' TypeOf on Nothing is False, so a Nothing argument raises the ArgumentException here. And
    ' evaluates both tests, unlike AndAlso.
    If Not (TypeOf x Is clImage And TypeOf y Is clImage) Then
      Throw New ArgumentException("The objects to compare must be of type 'Image'")
    End If

    Dim img1 As clImage = CType(x, clImage)
    Dim img2 As clImage = CType(y, clImage)

    Try
      ' Equals decides first, so an object compared with itself returns 0 without loading any
      ' metadata.
      If img1.Equals(img2) Then
        Compare = 0
        Exit Function
      End If

      ' Metadata is loaded for both images on every comparison, before Meta is checked for
      ' Nothing.
      img1.MetaLoad(DP.DPDB.dbSession, False, True, False, False)
      img2.MetaLoad(DP.DPDB.dbSession, False, True, False, False)

      ' An image without Meta sorts after the other image.
      If img1.Meta Is Nothing Then
        Compare = 1
        Exit Function
      End If

      If img2.Meta Is Nothing Then
        Compare = -1
        Exit Function
      End If

      ' Two images that are each at priority 0 or 10 are ordered only by title, ahead of the checks
      ' that push 0 and 10 to the end.
      If (img1.Meta.SortPriority = 0 OrElse img1.Meta.SortPriority = 10) AndAlso (img2.Meta.SortPriority = 0 OrElse img2.Meta.SortPriority = 10) Then
        Compare = CompareNames(img1, img2)
        Exit Function
      End If

      If img1.Meta.SortPriority = 0 OrElse img1.Meta.SortPriority = 10 Then
        Compare = 1
        Exit Function
      End If

      If img2.Meta.SortPriority = 0 OrElse img2.Meta.SortPriority = 10 Then
        Compare = -1
        Exit Function
      End If

      ' A larger priority sorts later. Equal priorities fall to the title compare, and a smaller
      ' one reaches -1 at the end.
      If img1.Meta.SortPriority > img2.Meta.SortPriority Then
        Compare = 1
        Exit Function
      End If

      If img1.Meta.SortPriority = img2.Meta.SortPriority Then
        Compare = CompareNames(img1, img2)
        Exit Function
      End If

      Compare = -1
    Catch ex As Exception
      ' On an exception the error is logged and the function returns its default 0, so the pair
      ' counts as equal.
      dpEx(ex, "Error comparing priorities for: " & img1.sFullPath & " and " & img2.sFullPath, False)
      Exit Function
    End Try
  End Function

  Private Function CompareNames(ByVal image1 As clImage, ByVal image2 As clImage) As Integer
    ' Both titles are folded with LCase before comparing, so "B.jpg" and "b.jpg" compare as equal
    ' and return 0.
    If LCase(image1.Meta.FileTitle) < LCase(image2.Meta.FileTitle) Then
      Return -1
    ElseIf LCase(image1.Meta.FileTitle) > LCase(image2.Meta.FileTitle) Then
      Return 1
    Else
      Return 0
    End If
  End Function
End Class

''' <summary>
''' Compares only the file-name part of sFullPath. It uses no metadata and does not fold case.
''' </summary>
Friend Class compareFileName
  Implements IComparer

  ''' <summary>
  ''' Only SortOrder.Ascending gives ascending order. Any other value, None included, gives the
  ''' mirrored descending results.
  ''' </summary>
  Private mvar_Direction As SortOrder

  Public Sub New(ByVal Direction As SortOrder)
    mvar_Direction = Direction
  End Sub

  Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
    If Not (TypeOf x Is clImage And TypeOf y Is clImage) Then
      Throw New ArgumentException("The objects to compare must be of type 'Image'")
    End If

    Dim img1 As clImage = CType(x, clImage)
    Dim img2 As clImage = CType(y, clImage)

    Try
      If img1.Equals(img2) Then
        Compare = 0
        Exit Function
      End If

      Dim title1 As String = DP.LPath.GetFileName(img1.sFullPath)
      Dim title2 As String = DP.LPath.GetFileName(img2.sFullPath)

      If mvar_Direction = SortOrder.Ascending Then
        If title1 < title2 Then
          Compare = -1
          Exit Function
        Else
          If title1 > title2 Then
            Compare = 1
            Exit Function
          Else
            Compare = 0
            Exit Function
          End If
        End If
      Else
        If title1 < title2 Then
          Compare = 1
          Exit Function
        Else
          If title1 > title2 Then
            Compare = -1
            Exit Function
          Else
            Compare = 0
            Exit Function
          End If
        End If
      End If
    Catch ex As Exception
      dpEx(ex, "Error comparing filenames for: " & img1.sFullPath & " and " & img2.sFullPath, False)
      Exit Function
    End Try
  End Function
End Class

''' <summary>
''' Orders by the extension of sFullPath, ascending only, because it has no direction setting.
''' Images without Meta still go last, since Meta is checked before the extension is compared.
''' </summary>
Friend Class compareFileExtension
  Implements IComparer

  Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
    If Not (TypeOf x Is clImage And TypeOf y Is clImage) Then
      Throw New ArgumentException("The objects to compare must be of type 'Image'")
    End If

    Dim img1 As clImage = CType(x, clImage)
    Dim img2 As clImage = CType(y, clImage)

    Try
      If img1.Equals(img2) Then
        Compare = 0
        Exit Function
      End If

      img1.MetaLoad(DP.DPDB.dbSession, False, True, False, False)
      img2.MetaLoad(DP.DPDB.dbSession, False, True, False, False)

      If img1.Meta Is Nothing Then
        Compare = 1
        Exit Function
      End If

      If img2.Meta Is Nothing Then
        Compare = -1
        Exit Function
      End If

      Dim Ext1 As String = DP.LPath.GetExtension(img1.sFullPath)
      Dim Ext2 As String = DP.LPath.GetExtension(img2.sFullPath)

      If Ext1 < Ext2 Then
        Compare = -1
        Exit Function
      Else
        If Ext1 > Ext2 Then
          Compare = 1
          Exit Function
        Else
          Compare = 0
          Exit Function
        End If
      End If
    Catch ex As Exception
      dpEx(ex, "Error comparing filenames for: " & img1.sFullPath & " and " & img2.sFullPath, False)
      Exit Function
    End Try
  End Function
End Class

''' <summary>
''' Orders by Meta.FileModifiedUTC in the direction given to the constructor. Images without Meta go
''' last in either direction.
''' </summary>
Friend Class compareFileDate
  Implements IComparer

  ''' <summary>
  ''' Only SortOrder.Ascending gives ascending order. Any other value gives descending order.
  ''' </summary>
  Private mvar_Direction As SortOrder

  Public Sub New(ByVal Direction As SortOrder)
    mvar_Direction = Direction
  End Sub

  Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
    If Not (TypeOf x Is clImage And TypeOf y Is clImage) Then
      Throw New ArgumentException("The objects to compare must be of type 'Image'")
    End If

    Dim img1 As clImage = CType(x, clImage)
    Dim img2 As clImage = CType(y, clImage)

    Try
      If img1.Equals(img2) Then
        Compare = 0
        Exit Function
      End If

      img1.MetaLoad(DP.DPDB.dbSession, False, True, False, False)
      img2.MetaLoad(DP.DPDB.dbSession, False, True, False, False)

      If img1.Meta Is Nothing Then
        Compare = 1
        Exit Function
      End If

      If img2.Meta Is Nothing Then
        Compare = -1
        Exit Function
      End If

      Dim Date1 As Date = img1.Meta.FileModifiedUTC
      Dim Date2 As Date = img2.Meta.FileModifiedUTC

      If mvar_Direction = SortOrder.Ascending Then
        If Date1 < Date2 Then
          Compare = -1
          Exit Function
        Else
          If Date1 > Date2 Then
            Compare = 1
            Exit Function
          Else
            Compare = 0
            Exit Function
          End If
        End If
      Else
        If Date1 < Date2 Then
          Compare = 1
          Exit Function
        Else
          If Date1 > Date2 Then
            Compare = -1
            Exit Function
          Else
            Compare = 0
            Exit Function
          End If
        End If
      End If
    Catch ex As Exception
      dpEx(ex, "Error comparing file dates for: " & img1.sFullPath & " and " & img2.sFullPath, False)
      Exit Function
    End Try
  End Function
End Class

''' <summary>
''' Orders by Meta.CaptureDate in the direction given to the constructor, with the same Meta-missing
''' rule and fallback to 0 as the other comparers.
''' </summary>
Friend Class compareCaptureDate
  Implements IComparer

  ''' <summary>
  ''' Only SortOrder.Ascending gives ascending order. Any other value gives descending order.
  ''' </summary>
  Private mvar_Direction As SortOrder

  Public Sub New(ByVal Direction As SortOrder)
    mvar_Direction = Direction
  End Sub

  Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
    If Not (TypeOf x Is clImage And TypeOf y Is clImage) Then
      Throw New ArgumentException("The objects to compare must be of type 'Image'")
    End If

    Dim img1 As clImage = CType(x, clImage)
    Dim img2 As clImage = CType(y, clImage)

    Try
      If img1.Equals(img2) Then
        Compare = 0
        Exit Function
      End If

      img1.MetaLoad(DP.DPDB.dbSession, False, True, False, False)
      img2.MetaLoad(DP.DPDB.dbSession, False, True, False, False)

      If img1.Meta Is Nothing Then
        Compare = 1
        Exit Function
      End If

      If img2.Meta Is Nothing Then
        Compare = -1
        Exit Function
      End If

      Dim Date1 As Date = img1.Meta.CaptureDate
      Dim Date2 As Date = img2.Meta.CaptureDate

      If mvar_Direction = SortOrder.Ascending Then
        If Date1 < Date2 Then
          Compare = -1
          Exit Function
        Else
          If Date1 > Date2 Then
            Compare = 1
            Exit Function
          Else
            Compare = 0
            Exit Function
          End If
        End If
      Else
        If Date1 < Date2 Then
          Compare = 1
          Exit Function
        Else
          If Date1 > Date2 Then
            Compare = -1
            Exit Function
          Else
            Compare = 0
            Exit Function
          End If
        End If
      End If
    Catch ex As Exception
      dpEx(ex, "Error comparing file dates for: " & img1.sFullPath & " and " & img2.sFullPath, False)
      Exit Function
    End Try
  End Function
End Class

''' <summary>
''' Compares in three levels: EXIF Model, then SerialNumberString, then CaptureDate. Each level
''' returns only when its values differ, and the direction applies at every level. For example, with
''' equal models and ascending order, serials "A1" and "B2" give -1 without looking at the dates.
''' </summary>
Friend Class compareCamera
  Implements IComparer

  ''' <summary>
  ''' Only SortOrder.Ascending gives ascending order. Any other value reverses all three levels.
  ''' </summary>
  Private mvar_Direction As SortOrder

  Public Sub New(ByVal Direction As SortOrder)
    mvar_Direction = Direction
  End Sub

  Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
    If Not (TypeOf x Is clImage And TypeOf y Is clImage) Then
      Throw New ArgumentException("The objects to compare must be of type 'Image'")
    End If

    Dim img1 As clImage = CType(x, clImage)
    Dim img2 As clImage = CType(y, clImage)

    Try
      If img1.Equals(img2) Then
        Compare = 0
        Exit Function
      End If

      img1.MetaLoad(DP.DPDB.dbSession, False, True, False, False)
      img2.MetaLoad(DP.DPDB.dbSession, False, True, False, False)

      If img1.Meta Is Nothing Then
        Compare = 1
        Exit Function
      End If

      If img2.Meta Is Nothing Then
        Compare = -1
        Exit Function
      End If

      Dim CamModel1 As String = img1.Meta.EXIF.Model
      Dim CamModel2 As String = img2.Meta.EXIF.Model

      If mvar_Direction = SortOrder.Ascending Then
        If CamModel1 < CamModel2 Then
          Compare = -1
          Exit Function
        Else
          If CamModel1 > CamModel2 Then
            Compare = 1
            Exit Function
          End If
        End If
      Else
        If CamModel1 < CamModel2 Then
          Compare = 1
          Exit Function
        Else
          If CamModel1 > CamModel2 Then
            Compare = -1
            Exit Function
          End If
        End If
      End If

      ' This level is reached only when both models compare equal.
      Dim CamSN1 As String = img1.Meta.EXIF.SerialNumberString
      Dim CamSN2 As String = img2.Meta.EXIF.SerialNumberString

      If mvar_Direction = SortOrder.Ascending Then
        If CamSN1 < CamSN2 Then
          Compare = -1
          Exit Function
        Else
          If CamSN1 > CamSN2 Then
            Compare = 1
            Exit Function
          End If
        End If
      Else
        If CamSN1 < CamSN2 Then
          Compare = 1
          Exit Function
        Else
          If CamSN1 > CamSN2 Then
            Compare = -1
            Exit Function
          End If
        End If
      End If

      ' This level is reached only when model and serial both match. Equal capture dates return 0
      ' here.
      Dim Seq1 As Date = img1.Meta.CaptureDate
      Dim Seq2 As Date = img2.Meta.CaptureDate

      If mvar_Direction = SortOrder.Ascending Then
        If Seq1 < Seq2 Then
          Compare = -1
          Exit Function
        Else
          If Seq1 > Seq2 Then
            Compare = 1
            Exit Function
          Else
            Compare = 0
            Exit Function
          End If
        End If
      Else
        If Seq1 < Seq2 Then
          Compare = 1
          Exit Function
        Else
          If Seq1 > Seq2 Then
            Compare = -1
            Exit Function
          Else
            Compare = 0
            Exit Function
          End If
        End If
      End If
    Catch ex As Exception
      ' The error is logged and the default 0 is returned, so the two images count as equal for
      ' the sort.
      dpEx(ex, "Error comparing camera info for: " & img1.sFullPath & " and " & img2.sFullPath, False)
      Exit Function
    End Try
  End Function
End Class
