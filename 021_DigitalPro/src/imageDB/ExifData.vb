' Holds the camera metadata for an image as one value-type record. XPO attributes on its fields
' give column names and maximum string lengths for persisting it. Rational values such as
' aperture, shutter speed and focal length stay as exifCode.eRational pairs. The read-only
' properties and helper functions turn these and the flash and colour fields into display or
' decision values, and Copy returns a member-wise duplicate of the record.
Namespace imageDB
Public Structure EXIFData
    ''' <summary>
    ''' The Persistent attribute gives the stored column name, and fields without one are mapped
    ''' under their own name.
    ''' </summary>
    <DevExpress.Xpo.Persistent("EXIF_EComp")> Public EComp As exifCode.eRational
    <DevExpress.Xpo.Size(255)> Public Description As String
    <DevExpress.Xpo.Size(128)> Public Copyright As String
    <DevExpress.Xpo.Size(32)> Public Artist As String
    <DevExpress.Xpo.Size(32)> Public DateTime As String
    <DevExpress.Xpo.Size(32)> Public SubSecond As String
    Public iColorSpace As Short
    <DevExpress.Xpo.Size(32)> Public ColorSpace As String
    <DevExpress.Xpo.Size(32)> Public LightSource As String
    Public LensType As Short
    <DevExpress.Xpo.Size(32)> Public FocusMode As String
    <DevExpress.Xpo.Size(32)> Public FlashSetting As String
    <DevExpress.Xpo.Size(32)> Public FlashMode As String
    Public FlashStandardMode As Integer
    <DevExpress.Xpo.Size(128)> Public OwnerName As String
    ''' <summary>
    ''' Marked NonPersistent, so this array is kept in memory and never stored.
    ''' </summary>
    <DevExpress.Xpo.NonPersistentAttribute()> Public aCanonCF() As Short
    Public Program As Short
    Public DLight As Short
    Public ISO As Integer
    Public NikonISO As Integer
    Public NikonDistance As Integer
    Public NR As String
    Public Orientation As Integer
    <DevExpress.Xpo.Persistent("EXIF_FStop"), DevExpress.Xpo.DisplayName("Aperture")> Public FStop As exifCode.eRational                    ' aperture
    <DevExpress.Xpo.Persistent("EXIF_ShutterSpeed"), DevExpress.Xpo.DisplayName("Shutter Speed")> Public ShutterSpeed As exifCode.eRational
    <DevExpress.Xpo.Persistent("EXIF_FocalLength"), DevExpress.Xpo.DisplayName("Focal Length")> Public FocalLength As exifCode.eRational
    <DevExpress.Xpo.DisplayName("DPI"), DevExpress.Xpo.Persistent("EXIF_DPI")> Public DPI As exifCode.eRational
    Public Flash As Short
    <DevExpress.Xpo.DisplayName("Flash Compensation"), DevExpress.Xpo.Persistent("EXIF_FlashComp")> Public lFComp As exifCode.eRational
    <DevExpress.Xpo.DisplayName("Maximum Aperture"), DevExpress.Xpo.Persistent("EXIF_MaxAperture")> Public MaxAperture As exifCode.eRational
    Public MeteringMode As Short                        ' metering style
    <DevExpress.Xpo.Size(32)> Public WB As String
    Public WBAdj As Short
    <DevExpress.Xpo.Size(32)> Public Quality As String
    <DevExpress.Xpo.Size(32)> Public Tone As String
    <DevExpress.Xpo.Size(32)> Public Color As String
    <DevExpress.Xpo.Size(32)> Public Sharpen As String
    <DevExpress.Xpo.Size(32)> Public Sensor As String
    <DevExpress.Xpo.Size(128)> Public Make As String
    <DevExpress.Xpo.Size(128)> Public Model As String
    <DevExpress.Xpo.Size(32)> Public CameraVersion As String
    <DevExpress.Xpo.Size(128)> Public AFPos As String
    ''' <summary>
    ''' This one declaration creates four Single fields for the bias values.
    ''' </summary>
    Public BiasArray_RBias, BiasArray_GBias, BiasArray_BBias, BiasArray_OBias As Single
    Public TurboOff As Integer
    Public TurboLen As Integer
    Public TurboHeight As Integer
    Public TurboWidth As Integer
    Public JPEGOff As Integer
    Public JPEGLen As Integer
    Public Hue As Short
    <DevExpress.Xpo.Persistent("EXIF_ExposureDiff")> Public ExposureDiff As exifCode.eRational
    Public SerialNumber As Integer
    <DevExpress.Xpo.Size(32)> Public SerialNumberString As String
    <DevExpress.Xpo.Persistent("EXIF_FocalMin")> Public FocalMin As exifCode.eRational
    <DevExpress.Xpo.Persistent("EXIF_FocalMax")> Public FocalMax As exifCode.eRational
    <DevExpress.Xpo.Persistent("EXIF_ApertureMaxWide")> Public ApMaxWide As exifCode.eRational
    <DevExpress.Xpo.Persistent("EXIF_ApertureMaxLong")> Public ApMaxLong As exifCode.eRational
    <DevExpress.Xpo.Persistent("EXIF_HiSpeedCrop")> Public HiSpeedCrop As Short
    <DevExpress.Xpo.Persistent("EXIF_VRInfo"), DevExpress.Xpo.Size(32)> Public VRInfo As String
    <DevExpress.Xpo.Persistent("EXIF_HighISONR"), DevExpress.Xpo.Size(32)> Public HighISONR As String
    <DevExpress.Xpo.Size(64), DevExpress.Xpo.Persistent("EXIF_LensInfo")> Public LensInfo As String
    ''' <summary>
    ''' Returns the integer part of the focal length: 355 over 10 gives 35, because the backslash
    ''' operator truncates. A zero denominator returns 0 instead of dividing by zero.
    ''' </summary>
    <DevExpress.Xpo.NonPersistent()> Public ReadOnly Property FocalLengthInteger() As Integer
        Get
            If FocalLength.Denominator = 0 Then
                Return 0
            End If
            Return FocalLength.Numerator \ FocalLength.Denominator
        End Get
    End Property
    ''' <summary>
    ''' Reports the shorter side, so 160 wide by 120 high gives 120.
    ''' </summary>
    <DevExpress.Xpo.NonPersistent()> Public ReadOnly Property TurboResolution() As Integer
        Get
            Return Math.Min(TurboHeight, TurboWidth)
        End Get
    End Property

    ''' <summary>
    ''' Trusts the text fields first: when FlashMode holds a value other than (none) and
    ''' FlashSetting is filled, the flash counts as used. Otherwise it falls back to
    ''' FlashStandardMode, where any positive value except 16 means used. Example: FlashMode
    ''' "(none)" with mode 16 gives False, and with mode 1 gives True. VB's = treats Nothing as
    ''' empty, so a FlashMode of Nothing also takes the fallback.
    ''' </summary>
    Friend Function FlashUsed() As Boolean
        If FlashMode = "" _
            OrElse FlashMode = "(none)" _
            OrElse FlashSetting Is Nothing _
            OrElse FlashSetting = "" Then
            If FlashStandardMode > 0 AndAlso FlashStandardMode <> 16 Then
                Return True
            End If
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' MemberwiseClone makes a shallow copy: value fields are duplicated, but the aCanonCF array is
    ''' shared with the original.
    ''' </summary>
    Public Function Copy() As EXIFData
        Return DirectCast(MemberwiseClone(), EXIFData)
    End Function

    ''' <summary>
    ''' Uses the ColorSpace mapping when Color reads "color" (ignoring case and surrounding spaces)
    ''' or ColorSpace is set, and otherwise returns Color unchanged. Examples: ColorSpace "MODE2"
    ''' gives "Adobe RGB ", Color "Color" with an empty ColorSpace gives "Color", and Color
    ''' "B&amp;W" with an empty ColorSpace gives "B&amp;W".
    ''' </summary>
    Friend Function PrintColorSpace() As String
        If Not (LCase(Trim(Color)) <> "color" AndAlso _
                     ColorSpace = "") Then
            Select Case ColorSpace
                Case "MODE1"
                    Return "sRGB "
                Case "MODE2"
                    Return "Adobe RGB "
                Case "MODE3"
                    Return "Enhanced sRGB"
                Case ""
                    Return "Color"
                Case Else
                    ' Codes that are not recognised are shown as stored.
                    Return ColorSpace
            End Select
        Else
            Return Color
        End If

    End Function

End Structure
End Namespace
