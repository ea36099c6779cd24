' Declares the shared vocabulary for the program's camera and image-data code: interop structures,
' property and setting IDs, value codes, and a few helpers that unpack packed fields. VB
' structures default to sequential layout, so every structure's field order is also its marshaled
' byte order, and inline text buffers come from MarshalAs ByValTStr with a fixed SizeConst.
' Structures that hold VBFixedArray arrays start with those arrays set to Nothing, so their
' Initialize method must run before any element is read or written. Numeric codes are unique only
' within their own group, so a value must be read against the group it came from. The helper
' functions at the end only read their ByRef arguments and return masked or shifted parts of them.
Option Strict Off
Option Explicit On

''' <summary>
''' As a Module, every Public member is reachable unqualified across the project, so a new member
''' whose name matches one in another module makes unqualified references ambiguous.
''' </summary>
Module CDTYPES
	
	''' <summary>
	''' Describes one source device. Fields marshal in declaration order, so SourceType, rsrvd, the
	''' two 64-character buffers, PortType and u must keep this sequence; inserting a field shifts
	''' the offset of everything after it.
	''' </summary>
	Public Structure cdSourceInfo
		Dim SourceType As Integer
		Dim rsrvd As Integer
		''' <summary>
		''' ByValTStr with SizeConst 64 makes Name a fixed inline buffer of 64 characters when
		''' marshaled, and VBFixedString(64) gives the same length to VB file I/O. The literal 64
		''' does not refer to cdMAX_VOL, so changing that constant does not resize this buffer.
		''' </summary>
		<VBFixedString(64), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=64)> Dim Name As String
		<VBFixedString(64), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=64)> Dim NameInOS As String
		Dim PortType As Integer
		''' <summary>
		''' Embedded inline rather than referenced, so the descriptor bytes follow PortType directly
		''' in the marshaled layout.
		''' </summary>
		Dim u As cdPortDescripUnion
	End Structure
	
	''' <summary>
	''' Port details for the WIA kind: a DataType code followed by a 512-character inline buffer,
	''' the same length as cdMAX_PATH, though the literal is not tied to that constant.
	''' </summary>
	Public Structure cdPortDescripWIA
		Dim DataType As Integer
		<VBFixedString(512), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=512)> Dim pDIPDevID As String
	End Structure
	
	''' <summary>
	''' Port details for the STI kind: a DataType code and a 128-character inline name buffer.
	''' </summary>
	Public Structure cdPortDescripSTI
		Dim DataType As Integer
		<VBFixedString(128), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=128)> Dim DeviceInternalName As String
	End Structure
	
	''' <summary>
	''' Third descriptor kind: an Integer ModelID and a 76-character inline buffer.
	''' </summary>
	Public Structure cdPortDescripRsrvd
		Dim ModelID As Integer
		<VBFixedString(76), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=76)> Dim szLaunchedDeviceName As String
	End Structure
	
	''' <summary>
	''' Holds one descriptor of each kind in the order STI, WIA, rsrvd; that order is the marshaled
	''' order inside cdSourceInfo.
	''' </summary>
	Public Structure cdPortDescripUnion
		Dim STI As cdPortDescripSTI
		Dim WIA As cdPortDescripWIA
		Dim rsrvd As cdPortDescripRsrvd
	End Structure
	
	''' <summary>
	''' Describes one storage volume. HWtype takes the cdHW_TYPE_* codes declared further down.
	''' </summary>
	Public Structure cdVolumeInfo
		Dim HWtype As Integer
		''' <summary>
		''' An Integer, not a Boolean: comparing it with True converts True to -1, so a stored 1
		''' would not match; test it against zero instead.
		''' </summary>
		Dim isRemoveable As Integer
		Dim TotalSpace As Decimal
		Dim FreeSpace As Decimal
		''' <summary>
		''' Sits after the two Decimal fields, so its offset depends on how Decimal is marshaled;
		''' keep it last.
		''' </summary>
		<VBFixedString(64), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=64)> Dim Name As String
	End Structure
	
	''' <summary>
	''' Integer-based enum of image property IDs. Hex literals with bit 31 set, such as
	''' &amp;HFFFF8000, are read by VB as negative Integers (here -32768), so those members sort
	''' below zero. Most of the remaining IDs step by &amp;H100, and the entries from &amp;H10000001
	''' upward add a top hex digit (1 for the THUMB names, 2 PICT, 3 MOVIE, 4 SOUND) to a
	''' cdBASE_IMG_PROP_* code.
	''' </summary>
	Public Enum ImageProperty
		''' <summary>
		''' Besides this -1, the only negative members are the &amp;HFFFF8xxx group, which runs from
		''' -32768 to -30976; keep new IDs clear of both.
		''' </summary>
		cdIMG_PROP_INVALID = -1
		cdIMG_PROP_SERIAL_NUMBER = &H100
		cdIMG_PROP_MODEL_NAME = &H200
		''' <summary>
		''' Carries &amp;H8000000 on top of its slot in the &amp;H100 series: &amp;H8000300 And
		''' &amp;HFFFF gives &amp;H300, which falls between MODEL_NAME (&amp;H200) and CAPTURE_TIME
		''' (&amp;H400). COMMENT and COMMENT_CODE follow the same pattern at slots &amp;HC00 and
		''' &amp;HD00.
		''' </summary>
		cdIMG_PROP_OWNER_NAME = &H8000300
		cdIMG_PROP_CAPTURE_TIME = &H400
		cdIMG_PROP_CONFIG_NAME = &H500
		cdIMG_PROP_AV = &H600
		cdIMG_PROP_TV = &H700
		cdIMG_PROP_EXPOSURE_COMP = &H800
		cdIMG_PROP_EF_GUIDE_NUMBER = &H900
		cdIMG_PROP_SELF_TIMER_TIME = &HA00
		cdIMG_PROP_FOCUSING_SETTING = &HB00
		cdIMG_PROP_COMMENT = &H8000C00
		cdIMG_PROP_COMMENT_CODE = &H8000D00
		cdIMG_PROP_COMMENT_BUF_SIZE = &HE00
		cdIMG_PROP_RELEASE_METHOD = &HF00
		cdIMG_PROP_CONT_NUMBER = &H1000
		cdIMG_PROP_STITCH_DESC = &H1100
		cdIMG_PROP_LENS_TYPE = &H1200
		cdIMG_PROP_FOCAL_LENGTH = &H1300
		cdIMG_PROP_SENSOR_SIZE_X = &H1400
		cdIMG_PROP_SENSOR_SIZE_Y = &H1500
		cdIMG_PROP_WHITE_BALANCE = &H1600
		cdIMG_PROP_SLOW_SHUTTER = &H1700
		''' <summary>
		''' &amp;H8001800 And &amp;HFFFF gives &amp;H1800, which is the same value as
		''' cdBASE_IMG_PROP_ROTATION_ANGLE, so the two IDs differ only by the &amp;H8000000 bit.
		''' </summary>
		cdIMG_PROP_ROTATION_ANGLE = &H8001800
		cdIMG_PROP_FOCAL_LENGTH_DCF = &H1A00
		cdIMG_PROP_FOCAL_PLANE_RES_X = &H1B00
		cdIMG_PROP_FOCAL_PLANE_RES_Y = &H1C00
		cdIMG_PROP_FOCAL_PLANE_RES_UNIT = &H1D00
		cdIMG_PROP_COMP_QUALITY = &H1E00
		cdIMG_PROP_IMAGE_SIZE = &H1F00
		cdIMG_PROP_SHOOTING_MODE = &H2000
		cdIMG_PROP_EZOOM = &H2100
		cdIMG_PROP_CONTRAST = &H2200
		cdIMG_PROP_COLOR_GAIN = &H2300
		cdIMG_PROP_SHARPNESS = &H2400
		cdIMG_PROP_SENSITIVITY = &H2500
		cdIMG_PROP_MLWEI_MODE = &H2600
		cdIMG_PROP_ISO_SPEED_RATINGS = &H2700
		cdIMG_PROP_CUSTOM_FUNC1 = &H2900
		cdIMG_PROP_CUSTOM_FUNC2 = &H2B00
		cdIMG_PROP_PERSONAL_FUNC = &H2D00
		cdIMG_PROP_PERSONAL_FUNC_VAL = &H2F00
		cdIMG_PROP_BODY_ID = &H3000
		cdIMG_PROP_EF = &H3100
		cdIMG_PROP_FOCUS_POSITION = &H3200
		cdIMG_PROP_FOCUS_POSITION2 = &H3300
		cdIMG_PROP_BULB_TIME = &H3400
		cdIMG_PROP_FOCUS_MODE = &H3500
		cdIMG_PROP_FOCAL_LENGTH_TELE = &H3600
		cdIMG_PROP_FOCAL_LENGTH_WIDE = &H3700
		cdIMG_PROP_FLASH_MODE = &H3800
		cdIMG_PROP_AEB_SHOT_NUMBER = &H3900
		cdIMG_PROP_AEB_EXPOSURE_COMP = &H3A00
		cdIMG_PROP_FLASH_COMP = &H3B00
		cdIMG_PROP_AIAE = &H3D00
		cdIMG_PROP_IS_SETTING = &H3E00
		cdIMG_PROP_DISP_AV_OPEN = &H3F00
		cdIMG_PROP_EZOOM_SRC_SIZE = &H4000
		cdIMG_PROP_EZOOM_DST_SIZE = &H4100
		cdIMG_PROP_AF_DISTANCE = &H4200
		cdIMG_PROP_AV_OPEN = &H4300
		cdIMG_PROP_AV_MAX = &H4400
		cdIMG_PROP_SHOOTING_NUM_H = &H4500
		cdIMG_PROP_SHOOTING_NUM_L = &H4600
		cdIMG_PROP_BRACKET_MODE = &H4700
		cdIMG_PROP_BRACKET_VALUE = &H4800
		cdIMG_PROP_BRACKET_SHOT_NUMBER = &H4900
		cdIMG_PROP_RAW_MODE_QUALITY = &H4A00
		cdIMG_PROP_RAW_MODE_SIZE = &H4B00
		cdIMG_PROP_NOISE_REDUCTION = &H4C00
		cdIMG_PROP_GAMMA = &H4D00
		cdIMG_PROP_EDGE_LEVEL = &H4E00
		cdIMG_PROP_EDGE_FREQ = &H4F00
		cdIMG_PROP_SENSOR_DATA_RG = &H5000
		cdIMG_PROP_SENSOR_DATA_BG = &H5100
		cdIMG_PROP_WHITE_DATA_R = &H5200
		cdIMG_PROP_WHITE_DATA_B = &H5300
		cdIMG_PROP_WB_COLOR_TEMP = &H5400
		cdIMG_PROP_COLOR_MATRIX = &H5500
		cdIMG_PROP_DIGITAL_GAIN = &H5600
		cdIMG_PROP_GAMMA_TABLE = &H5700
		cdIMG_PROP_EDGE_LEVEL_TABLE = &H5800
		cdIMG_PROP_EDGE_FREQ_TABLE = &H5900
		cdIMG_PROP_WB_TABLE = &H5A00
		cdIMG_PROP_MODIFIED_PARAM_FLAG = &H5B00
		cdIMG_PROP_GAMMA_MATCHING = &H5D00
		cdIMG_PROP_WB_MATCHING = &H5E00
		cdIMG_PROP_PHOTO_EFFECT = &H5F00
		cdIMG_PROP_PHOTO_HUE = &H6000
		cdIMG_PROP_EXPOSURETIME_DCF = &H6100
		cdIMG_PROP_FNUMBER_DCF = &H6200
		cdIMG_PROP_SHUTTERSPEED_DCF = &H6300
		cdIMG_PROP_APERTUREVALUE_DCF = &H6400
		cdIMG_PROP_EXPOSUREBIASVALUE_DCF = &H6500
		cdIMG_PROP_FLASH_DCF = &H6600
		cdIMG_PROP_EXIFVERSION = &H6700
		cdIMG_PROP_PROCESSCOMPLETED_DCF = &H6800
		cdIMG_PROP_EXPOSUREMODE_DCF = &H6900
		cdIMG_PROP_AUTOWHITEBALANCE_DCF = &H6A00
		cdIMG_PROP_DIGITALZOOMRATIO_DCF = &H6B00
		cdIMG_PROP_SCENECAPTURETYPE_DCF = &H6C00
		cdIMG_PROP_MODIFIED_GAMMA = &H6D00
		cdIMG_PROP_MODIFIED_EDGE_LEVEL = &H6E00
		cdIMG_PROP_MODIFIED_EDGE_FREQ = &H6F00
		cdIMG_PROP_MODIFIED_SENSOR_DATA_RG = &H7000
		cdIMG_PROP_MODIFIED_SENSOR_DATA_BG = &H7100
		cdIMG_PROP_MODIFIED_WHITE_DATA_R = &H7200
		cdIMG_PROP_MODIFIED_WHITE_DATA_B = &H7300
		cdIMG_PROP_MODIFIED_WB_COLOR_TEMP = &H7400
		cdIMG_PROP_MODIFIED_COLOR_MATRIX = &H7500
		cdIMG_PROP_MODIFIED_DIGITAL_GAIN = &H7600
		cdIMG_PROP_MODIFIED_WHITE_BALANCE = &H7700
		cdIMG_PROP_COLORSPACE_DCF = &H7800
		cdIMG_PROP_BODY_ID_DESC = &H7900
		cdIMG_PROP_FILE_TYPE_ID = &H7A00
		''' <summary>
		''' &amp;HFFFF8000 And &amp;HFFFF is &amp;H8000. The low 16 bits then run &amp;H8000 through
		''' &amp;H8700 across MAKER to FOCUS_POSITION3, with LOSSLESS_ROTATION_ANGLE (&amp;H8008300)
		''' taking the &amp;H8300 slot while staying positive through its &amp;H8000000 bit.
		''' </summary>
		cdIMG_PROP_MAKER = &HFFFF8000
		cdIMG_PROP_CUSTOM_FUNC1_EX = &HFFFF8100
		cdIMG_PROP_CUSTOM_FUNC2_EX = &HFFFF8200
		cdIMG_PROP_LOSSLESS_ROTATION_ANGLE = &H8008300
		cdIMG_PROP_INPUT_COLOR_TEMP = &HFFFF8400
		cdIMG_PROP_COLORSPACE_EX = &HFFFF8500
		cdIMG_PROP_JPEG_SIZE_IN_CRW = &HFFFF8600
		cdIMG_PROP_FOCUS_POSITION3 = &HFFFF8700
		''' <summary>
		''' THUMB IDs are &amp;H10000000 plus a base code. For example, &amp;H10000004 =
		''' &amp;H10000000 + cdBASE_IMG_PROP_WIDTH (&amp;H4). The WIDHT spelling is the member name
		''' and must be used exactly as written.
		''' </summary>
		cdIMG_PROP_THUMB_FORMAT = &H10000001
		cdIMG_PROP_THUMB_COMPONENT_BIT_DEPTH = &H10000002
		cdIMG_PROP_THUMB_COLOR_BIT_DEPTH = &H10000003
		cdIMG_PROP_THUMB_WIDHT = &H10000004
		cdIMG_PROP_THUMB_HEIGHT = &H10000005
		cdIMG_PROP_THUMB_DENSITY_X = &H10000006
		cdIMG_PROP_THUMB_DENSITY_Y = &H10000007
		''' <summary>
		''' PICT IDs follow the same scheme with a prefix of &amp;H20000000. They add NEED_DEVELOP
		''' (&amp;H8) and the two compression codes (&amp;H10, &amp;H11), all of which match their
		''' cdBASE_IMG_PROP_* values.
		''' </summary>
		cdIMG_PROP_PICT_FORMAT = &H20000001
		cdIMG_PROP_PICT_COMPONENT_BIT_DEPTH = &H20000002
		cdIMG_PROP_PICT_COLOR_BIT_DEPTH = &H20000003
		cdIMG_PROP_PICT_WIDHT = &H20000004
		cdIMG_PROP_PICT_HEIGHT = &H20000005
		cdIMG_PROP_PICT_DENSITY_X = &H20000006
		cdIMG_PROP_PICT_DENSITY_Y = &H20000007
		cdIMG_PROP_PICT_NEED_DEVELOP = &H20000008
		cdIMG_PROP_PICT_COMPRESSION_RATIO = &H20000010
		cdIMG_PROP_PICT_COMPRESSION_TYPE = &H20000011
		''' <summary>
		''' MOVIE IDs use the prefix &amp;H30000000. FRAME_RATE, TOTAL_FRAME and CREATOR_VERSION add
		''' base codes &amp;H9, &amp;HA and &amp;HB, so &amp;H3000000A = &amp;H30000000 +
		''' cdBASE_IMG_PROP_TOTAL_FRAME.
		''' </summary>
		cdIMG_PROP_MOVIE_FORMAT = &H30000001
		cdIMG_PROP_MOVIE_COMPONENT_BIT_DEPTH = &H30000002
		cdIMG_PROP_MOVIE_COLOR_BIT_DEPTH = &H30000003
		cdIMG_PROP_MOVIE_WIDHT = &H30000004
		cdIMG_PROP_MOVIE_HEIGHT = &H30000005
		cdIMG_PROP_MOVIE_DENSITY_X = &H30000006
		cdIMG_PROP_MOVIE_DENSITY_Y = &H30000007
		cdIMG_PROP_MOVIE_FRAME_RATE = &H30000009
		cdIMG_PROP_MOVIE_TOTAL_FRAME = &H3000000A
		cdIMG_PROP_MOVIE_CREATOR_VERSION = &H3000000B
		''' <summary>
		''' SOUND IDs use the prefix &amp;H40000000, with base codes &amp;HC through &amp;HF.
		''' SOUND_FORMAT reuses base &amp;H1.
		''' </summary>
		cdIMG_PROP_SOUND_FORMAT = &H40000001
		cdIMG_PROP_SOUND_SOUND_DURATION = &H4000000C
		cdIMG_PROP_SOUND_SAMPLING_FREQUENCY = &H4000000D
		cdIMG_PROP_SOUND_SOUND_CHANNELS = &H4000000E
		cdIMG_PROP_SOUND_BITS_PER_SAMPLE = &H4000000F
		''' <summary>
		''' Base codes &amp;H1 through &amp;H11 sit below &amp;H100, so they cannot collide with the
		''' &amp;H100-step IDs above; only ROTATION_ANGLE (&amp;H1800) sits inside that range.
		''' </summary>
		cdBASE_IMG_PROP_FORMAT = &H1
		cdBASE_IMG_PROP_COMPONENT_BIT_DEPTH = &H2
		cdBASE_IMG_PROP_COLOR_BIT_DEPTH = &H3
		cdBASE_IMG_PROP_WIDTH = &H4
		cdBASE_IMG_PROP_HEIGHT = &H5
		cdBASE_IMG_PROP_DENSITY_X = &H6
		cdBASE_IMG_PROP_DENSITY_Y = &H7
		cdBASE_IMG_PROP_NEED_DEVELOP = &H8
		cdBASE_IMG_PROP_FRAME_RATE = &H9
		cdBASE_IMG_PROP_TOTAL_FRAME = &HA
		cdBASE_IMG_PROP_CREATOR_VERSION = &HB
		cdBASE_IMG_PROP_SOUND_DURATION = &HC
		cdBASE_IMG_PROP_SAMPLING_FREQUENCY = &HD
		cdBASE_IMG_PROP_SOUND_CHANNELS = &HE
		cdBASE_IMG_PROP_BITS_PER_SAMPLE = &HF
		cdBASE_IMG_PROP_COMPRESSION_RATIO = &H10
		cdBASE_IMG_PROP_COMPRESSION_TYPE = &H11
		cdBASE_IMG_PROP_ROTATION_ANGLE = &H1800
	End Enum
	
	''' <summary>
	''' Short-based, so every member must fit in 16 bits. The codes are not grouped by number (MF is
	''' &amp;H8, PAN_FOCUS is &amp;H10, and the AF variants are &amp;H1000 to &amp;H1002), so match
	''' a value exactly rather than by range.
	''' </summary>
	Public Enum FocusMode As Short
		cdFOCUS_MODE_SINGLE_AF = 0
		cdFOCUS_MODE_CONTINUOUS_AF = 1
		cdFOCUS_MODE_PAN_FOCUS = &H10
		cdFOCUS_MODE_ONE_SHOT_AF = &H1000
		cdFOCUS_MODE_AI_SERVO_AF = &H1001
		cdFOCUS_MODE_AI_FOCUS_AF = &H1002
		cdFOCUS_MODE_MF = &H8
		cdFOCUS_MODE_UNKNOWN = -1
	End Enum
	
	''' <summary>
	''' Short-based with implicit numbering: members without a value take the previous value plus
	''' one, so PROGRAM is 1 through BULB at 7. Inserting a member renumbers every implicit member
	''' after it.
	''' </summary>
	Public Enum ShootingMode As Short
		cdSHOOTING_MODE_INVALID = -1
		cdSHOOTING_MODE_AUTO = 0
		cdSHOOTING_MODE_PROGRAM
		cdSHOOTING_MODE_TV
		cdSHOOTING_MODE_AV
		cdSHOOTING_MODE_MANUAL
		cdSHOOTING_MODE_A_DEP
		cdSHOOTING_MODE_M_DEP
		cdSHOOTING_MODE_BULB
		''' <summary>
		''' Restarts the count at 101, so FAR_SCENE is 102 and the rest follow on up to NEUTRAL at
		''' 114. Values 8 through 100 belong to no member.
		''' </summary>
		cdSHOOTING_MODE_MANUAL_2 = 101
		cdSHOOTING_MODE_FAR_SCENE
		cdSHOOTING_MODE_FAST_SHUTTER
		cdSHOOTING_MODE_SLOW_SHUTTER
		cdSHOOTING_MODE_NIGHT_SCENE
		cdSHOOTING_MODE_GRAY_SCALE
		cdSHOOTING_MODE_SEPIA
		cdSHOOTING_MODE_PORTRAIT
		cdSHOOTING_MODE_SPOT
		cdSHOOTING_MODE_MACRO
		cdSHOOTING_MODE_BW
		cdSHOOTING_MODE_PANFOCUS
		cdSHOOTING_MODE_VIVID
		cdSHOOTING_MODE_NEUTRAL
	End Enum
	
	''' <summary>
	''' Four Integers, 16 bytes in sequence. DevPropID is an Integer, wide enough for
	''' cdDEVICE_PROP_* values above Short range such as cdDEVICE_PROP_OWNER_NAME (134217740).
	''' </summary>
	Public Structure cdDevicePropertyStruct
		Dim DevPropID As Integer
		Dim Access As Integer
		Dim DataSize As Integer
		Dim rsrvd As Integer
	End Structure
	
	''' <summary>
	''' PicPropID is typed as ImageProperty, so it is Integer-sized and can hold the negative
	''' &amp;HFFFF8xxx IDs. Accessas is the field name exactly as written.
	''' </summary>
	Public Structure cdImagePropertyStruct
		Dim PicPropID As ImageProperty
		Dim Accessas As Integer
		Dim DataSize As Integer
		Dim rsrvd As Integer
	End Structure
	
	''' <summary>
	''' Three Integer-sized fields (12 bytes) with no access field, unlike cdImagePropertyStruct.
	''' DataSizeas is the field name as written.
	''' </summary>
	Public Structure cdBaseImagePropertyStruct
		Dim BaseImgPropID As ImageProperty
		Dim DataSizeas As Integer
		Dim rsrvd As Integer
	End Structure
	
	Public Structure cdImageSizeSpec
		Dim ImageSize As Integer
		Dim Size As cdSize
		''' <summary>
		''' Follows ImageSize and the two cdSize Integers, so it starts at byte offset 12 of the
		''' marshaled structure.
		''' </summary>
		<VBFixedString(64), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=64)> Dim SizeName As String
	End Structure
	
	Public Structure cdSize
		Dim Width As Integer
		Dim Height As Integer
	End Structure
	
	''' <summary>
	''' The field order is Left, Right, Top, Bottom, and sequential layout marshals them in that
	''' order, so code that fills or reads it by position must follow this sequence.
	''' </summary>
	Public Structure cdRect
		Dim Left_Renamed As Integer
		Dim Right_Renamed As Integer
		Dim Top As Integer
		Dim Bottom As Integer
	End Structure
	
	Public Structure cdPosition
		Dim x As Integer
		Dim y As Integer
	End Structure
	
	''' <summary>
	''' Two signed Integers; the ratio is Numerator / Denominator, so a zero Denominator must be
	''' checked before dividing.
	''' </summary>
	Public Structure cdRational
		Dim Numerator As Integer
		Dim Denominator As Integer
	End Structure
	
	''' <summary>
	''' Same layout as cdRational, and both fields are signed Integers here, so a stored value at or
	''' above &amp;H80000000 reads back negative. CLng(x) And &amp;HFFFFFFFFL recovers the unsigned
	''' value.
	''' </summary>
	Public Structure cdURational
		Dim Numerator As Integer
		Dim Denominator As Integer
	End Structure
	
	Public Structure cdImageDataInfo
		Dim DataType As Integer
		Dim Attributes As Integer
		Dim DataSize As Integer
		Dim TimeStamp As Integer
		''' <summary>
		''' A 512-character inline buffer after four Integers, so it starts at byte offset 16.
		''' </summary>
		<VBFixedString(512), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=512)> Dim FileName As String
	End Structure
	
	''' <summary>
	''' Name sits between TimeStamp and Size, so the offsets of Size and the four count fields
	''' depend on the buffer's byte width under the marshaling character set; fields must not be
	''' moved across it.
	''' </summary>
	Public Structure cdItemInfo
		Dim Type As Integer
		Dim Attributes As Integer
		Dim TimeStamp As Integer
		<VBFixedString(512), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=512)> Dim Name As String
		Dim Size As Integer
		Dim numThumbnail As Integer
		Dim numPicture As Integer
		Dim numMovie As Integer
		Dim numSound As Integer
	End Structure
	
	''' <summary>
	''' Two 256-character inline buffers followed by FileNumber.
	''' </summary>
	Public Structure cdAddPictureInfo
		<VBFixedString(256), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=256)> Dim Path As String
		<VBFixedString(256), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=256)> Dim FileName As String
		Dim FileNumber As Integer
	End Structure
	
	''' <summary>
	''' FilePrefix holds only 4 characters. After the 2-byte RotationAngle the marshaler pads to a
	''' 4-byte boundary before the Integer pOwnerName, so these bytes are not contiguous.
	''' </summary>
	Public Structure cdAddPictureProps
		Dim Size As Integer
		<VBFixedString(4), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=4)> Dim FilePrefix As String
		Dim RotationAngle As Short
		Dim pOwnerName As Integer
	End Structure
	
	''' <summary>
	''' Format_Renamed is a single Byte followed by an Integer, so 3 padding bytes come between them
	''' in the marshaled layout.
	''' </summary>
	Public Structure cdReleaseImageInfo
		Dim SequenceID As Integer
		Dim DataType As Integer
		Dim Format_Renamed As Byte
		Dim DataSize As Integer
		''' <summary>
		''' SizeConst 2 equals cdMAX_TRANSFER_PATH_LENGTHT, but the literal is not tied to that
		''' constant.
		''' </summary>
		<VBFixedString(2), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=2)> Dim FileName As String
	End Structure
	
	''' <summary>
	''' The type name union is used as it stands. lpszFileName has no MarshalAs, so it is marshaled
	''' as a pointer to a string rather than as an inline buffer, and takes pointer size in
	''' cdStgMedium.
	''' </summary>
	Public Structure union
		Dim lpszFileName As String
	End Structure
	
	''' <summary>
	''' Type precedes u. cdMEMTYPE_FILE (0) is the only cdMEMTYPE_* constant declared in this
	''' module.
	''' </summary>
	Public Structure cdStgMedium
		Dim Type As Integer
		Dim u As union
	End Structure
	
	''' <summary>
	''' SettingID is an Integer so that it can hold the cdREL_SET_* values above Short range, up to
	''' cdREL_SET_FLASH_QUANTITY (134221312).
	''' </summary>
	Public Structure cdRelCamSettingStruct
		Dim SettingID As Integer
		Dim Access As Integer
		Dim rsrvd As Integer
	End Structure
	
	''' <summary>
	''' An Integer format code followed by an inline cdSize, 12 bytes in total.
	''' </summary>
	Public Structure cdImageFormatStruct
		Dim Format_Renamed As Integer
		Dim ImageSize As cdSize
	End Structure
	
	''' <summary>
	''' Four Shorts (8 bytes) followed by a 32-character inline buffer.
	''' </summary>
	Public Structure cdVersionInfo
		Dim Size As Short
		Dim MajorVersion As Short
		Dim MinorVersion As Short
		Dim ReleaseVersion As Short
		<VBFixedString(32), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=32)> Dim chVersion As String
	End Structure
	
	''' <summary>
	''' Position is a Short between two Integers, so 2 padding bytes follow it. Position matches the
	''' Short parameter of cdSTITCH_POSITION_H/V, while Configuration is an Integer.
	''' </summary>
	Public Structure cdStitchDesc
		Dim NumImages As Integer
		Dim Position As Short
		Dim Order As Integer
		Dim OverlapH As Integer
		Dim OverLapV As Integer
		Dim Configuration As Integer
	End Structure
	
	''' <summary>
	''' Two Bytes followed by an Integer, so 2 padding bytes come before Access.
	''' </summary>
	Public Structure cdIIMInfoStruct
		Dim RecordNo As Byte
		Dim DataSetNo As Byte
		Dim Access As Integer
		Dim DataSize As Integer
	End Structure
	
	''' <summary>
	''' The kDevAct_* codes run 0 through 6 without gaps.
	''' </summary>
	Public Const kDevAct_FullDevelop As Integer = 0
	Public Const kDevAct_ThumbDevelop As Integer = 1
	Public Const kDevAct_PrevDevelop As Integer = 2
	Public Const kDevAct_PrevThumbDevelop As Integer = 3
	Public Const kDevAct_ExtractJPEG As Integer = 4
	Public Const kDevAct_ExtractDCFJPEG As Integer = 5
	Public Const kDevAct_FastPrevDevelop As Integer = 6
	''' <summary>
	''' The cdTGT_FORMAT_* codes have gaps (2 to 5, 7 to 9, 13, 14), so they cannot be walked as a
	''' contiguous range.
	''' </summary>
	Public Const cdTGT_FORMAT_JPEG As Integer = 2
	Public Const cdTGT_FORMAT_TIFF As Integer = 3
	Public Const cdTGT_FORMAT_PIXMAP As Integer = 4
	Public Const cdTGT_FORMAT_JPEG_EXIF As Integer = 5
	Public Const cdTGT_FORMAT_PIXMAP_16 As Integer = 7
	Public Const cdTGT_FORMAT_TIFF_EXIF As Integer = 8
	Public Const cdTGT_FORMAT_TIFF_16 As Integer = 9
	Public Const cdTGT_FORMAT_BMP As Integer = 13
	Public Const cdTGT_FORMAT_BMP_TOPDOWN As Integer = 14
	''' <summary>
	''' cdMAX_VOL/CD_MAX_VOL (64) and cdMAX_PATH/CD_MAX_PATH (512) are paired duplicates, and their
	''' values match the 64- and 512-character SizeConst buffers above. Those SizeConst values are
	''' literals, so editing these constants does not resize the buffers.
	''' </summary>
	Public Const cdMAX_VOL As Short = 64
	Public Const cdMAX_PATH As Short = 512
	Public Const cdANY As Short = 1
	''' <summary>
	''' Its value 2 matches the SizeConst of cdReleaseImageInfo.FileName.
	''' </summary>
	Public Const cdMAX_TRANSFER_PATH_LENGTHT As Short = 2
	Public Const CD_MAX_VOL As Short = 64
	Public Const CD_MAX_PATH As Short = 512
	Public Const cdSRC_TYPE_INVALID As Short = 0
	Public Const cdSRC_TYPE_HOST As Short = 1
	Public Const cdSRC_TYPE_CAMERA As Short = 2
	''' <summary>
	''' The port codes are 0, 3 and 4. cdPORT_TYPE_ANY is Integer.MaxValue (&amp;H7FFFFFFF) and is
	''' declared Integer because it cannot fit in a Short.
	''' </summary>
	Public Const cdPORT_TYPE_NO_PORT As Short = 0
	Public Const cdPORT_TYPE_STI As Short = 3
	Public Const cdPORT_TYPE_WIA As Short = 4
	Public Const cdPORT_TYPE_ANY As Integer = &H7FFFFFFF
	''' <summary>
	''' An Integer -1 alongside Short codes 0 through 2; widening a Short to Integer keeps -1, so
	''' comparisons still work.
	''' </summary>
	Public Const cdDEV_DATA_TYPE_UNKNOWN As Integer = -1
	Public Const cdDEV_DATA_TYPE_UNDECIDED As Short = 0
	Public Const cdDEV_DATA_TYPE_1 As Short = 1
	Public Const cdDEV_DATA_TYPE_2 As Short = 2
	Public Const cdPORT_SELECT_DEFAULT As Short = 1
	Public Const cdPORT_SELECT_LAST_CHOICE As Short = 3
	''' <summary>
	''' The cdHW_TYPE_* codes run 1 through 5, with -1 as the invalid value.
	''' </summary>
	Public Const cdHW_TYPE_RAM As Short = 1
	Public Const cdHW_TYPE_DISK As Short = 2
	Public Const cdHW_TYPE_CDROM As Short = 3
	Public Const cdHW_TYPE_REMOTE As Short = 4
	Public Const cdHW_TYPE_ROM As Short = 5
	Public Const cdHW_TYPE_INVALID As Short = -1
	''' <summary>
	''' The cdFORMAT_* codes run 0 through 12, and the two RAW codes sit apart at 257 and 258
	''' (&amp;H101, &amp;H102).
	''' </summary>
	Public Const cdFORMAT_UNKNOWN As Short = 0
	Public Const cdFORMAT_JPEG As Short = 1
	Public Const cdFORMAT_JPEG_DCF As Short = 2
	Public Const cdFORMAT_JPEG_DCF_THUMB As Short = 3
	Public Const cdFORMAT_TIFF As Short = 4
	Public Const cdFORMAT_TIFF_16 As Short = 5
	Public Const cdFORMAT_TIFF_DCF As Short = 6
	Public Const cdFORMAT_PIXMAP As Short = 7
	Public Const cdFORMAT_PIXMAP_16 As Short = 8
	Public Const cdFORMAT_OPENDML As Short = 9
	Public Const cdFORMAT_WAV As Short = 10
	Public Const cdFORMAT_DIB As Short = 11
	Public Const cdFORMAT_BMP_TOPDOWN As Short = 12
	Public Const cdFORMAT_RAW As Short = 257
	Public Const cdFORMAT_RAW_SPATIAL As Short = 258
	''' <summary>
	''' LOSSLESS and RAW share the value 4, so a quality of 4 cannot tell them apart.
	''' </summary>
	Public Const cdCOMP_QUALITY_UNKNOWN As Short = -1
	Public Const cdCOMP_QUALITY_ECONOMY As Short = 1
	Public Const cdCOMP_QUALITY_NORMAL As Short = 2
	Public Const cdCOMP_QUALITY_FINE As Short = 3
	Public Const cdCOMP_QUALITY_LOSSLESS As Short = 4
	Public Const cdCOMP_QUALITY_RAW As Short = 4
	Public Const cdCOMP_QUALITY_SUPERFINE As Short = 5
	''' <summary>
	''' MOVIE_MASK (&amp;HF) keeps the low 4 bits. SUB_JPEG_MASK (-256) is &amp;HFF00 as a Short,
	''' and widening it to Integer gives &amp;HFFFFFF00, so it keeps every bit from 8 up.
	''' </summary>
	Public Const MOVIE_MASK As Short = 15
	Public Const SUB_JPEG_MASK As Short = -256
	''' <summary>
	''' The cdIMAGE_SIZE_* codes are 0, 1, 2, 5 and 6, with -1 as unknown; 3 and 4 are unused.
	''' </summary>
	Public Const cdIMAGE_SIZE_UNKNOWN As Short = -1
	Public Const cdIMAGE_SIZE_LARGE As Short = 0
	Public Const cdIMAGE_SIZE_MEDIUM As Short = 1
	Public Const cdIMAGE_SIZE_SMALL As Short = 2
	Public Const cdIMAGE_SIZE_MEDIUM1 As Short = 5
	Public Const cdIMAGE_SIZE_MEDIUM2 As Short = 6
	''' <summary>
	''' The s suffix makes each literal a Short. The attribute values are distinct bits (1, 2,
	''' &amp;H10, &amp;H20, &amp;H40), so they combine with Or and test with And.
	''' </summary>
	Public Const cdATTRIB_READ As Short = &H1s
	Public Const cdATTRIB_WRITE As Short = &H2s
	''' <summary>
	''' READ Or WRITE gives 3.
	''' </summary>
	Public Const cdATTRIB_READ_WRITE As Integer = (cdATTRIB_READ Or cdATTRIB_WRITE)
	Public Const cdATTRIB_HIDDEN As Short = &H10s
	Public Const cdATTRIB_ARCHIVE As Short = &H20s
	Public Const cdATTRIB_SYSTEM As Short = &H40s
	''' <summary>
	''' FILE (3) is bitwise equal to SUB_FOLDER Or IMAGE_ITEM, so test item types with = rather than
	''' with And.
	''' </summary>
	Public Const cdITEM_TYPE_SUB_FOLDER As Short = &H1s
	Public Const cdITEM_TYPE_IMAGE_ITEM As Short = &H2s
	Public Const cdITEM_TYPE_FILE As Short = &H3s
	''' <summary>
	''' The cdDATA_TYPE_* codes step by &amp;H10, and they overlap bitwise: &amp;H30 contains
	''' &amp;H10 and &amp;H20. An And test would therefore mistake SOUND for THUMBNAIL, so compare
	''' them with =.
	''' </summary>
	Public Const cdDATA_TYPE_THUMBNAIL As Short = &H10s
	Public Const cdDATA_TYPE_PICTURE As Short = &H20s
	Public Const cdDATA_TYPE_SOUND As Short = &H30s
	Public Const cdDATA_TYPE_MOVIE As Short = &H40s
	Public Const cdDATA_TYPE_PLUS_JPEG As Short = &H50s
	Public Const cdDATA_TYPE_PREVIEW_JPEG As Short = &H60s
	''' <summary>
	''' &amp;H10000 is above Short range, so this constant is declared Integer.
	''' </summary>
	Public Const cdADD_FLAG_COPY As Integer = &H10000
	''' <summary>
	''' The enumeration flags are single bits (1, 2, 4, 8, and &amp;H10000 for ALL_ITEM), so they
	''' can be combined with Or.
	''' </summary>
	Public Const cdENUM_HAS_THUMBNAIL As Short = &H1s
	Public Const cdENUM_MOVIE_TOO As Short = &H2s
	Public Const cdENUM_MOVIE_ONLY As Short = &H4s
	Public Const cdENUM_NAME_CHECK_OP_1 As Short = &H8s
	Public Const cdENUM_ALL_ITEM As Integer = &H10000
	''' <summary>
	''' The cdPROG_* codes are sequential values 1 through 3, not bits.
	''' </summary>
	Public Const cdPROG_NO_REPORT As Short = &H1s
	Public Const cdPROG_REPORT_DONE As Short = &H2s
	Public Const cdPROG_REPORT_PERIODICALLY As Short = &H3s
	Public Const cdSTATUS_TRANSFER As Short = &H1s
	Public Const cdSTATUS_CONVERT As Short = &H2s
	Public Const cdSTATUS_DEVELOPMENT As Short = &H3s
	Public Const cdSLIDE_SHOW_CAP_CANON_FORMAT As Short = &H1s
	Public Const cdSLIDE_SHOW_CAP_DPOF As Short = &H2s
	''' <summary>
	''' SUPPORT is bit 30 (&amp;H40000000), well apart from the capability bits &amp;H1 through
	''' &amp;H10 below, so all of them can share one Integer.
	''' </summary>
	Public Const cdRELEASE_CONTROL_CAP_SUPPORT As Integer = &H40000000
	Public Const cdRELEASE_CONTROL_CAP_ZOOM As Short = &H1s
	Public Const cdRELEASE_CONTROL_CAP_SETPRM As Short = &H2s
	Public Const cdRELEASE_CONTROL_CAP_VIEWFINDER As Short = &H4s
	Public Const cdRELEASE_CONTROL_CAP_ABORT_VIEWFINDER As Short = &H8s
	Public Const cdRELEASE_CONTROL_CAP_AF_LOCK As Short = &H10s
	Public Const cdPARSE_SET_PROP_IN_CAMERA As Short = &H1s
	''' <summary>
	''' These metering codes number differently from the cdREL_VAL_MLWEI_MODE_* set below: CENTER is
	''' 0 here, but 0 there is CENTER_WEI_AVERAGE, and UNKNOWN is -1 here but 255 there. Do not pass
	''' a value from one set where the other is expected.
	''' </summary>
	Public Const cdMLWEI_MODE_CENTER As Short = 0
	Public Const cdMLWEI_MODE_SPOT As Short = 1
	Public Const cdMLWEI_MODE_AVERAGE As Short = 2
	Public Const cdMLWEI_MODE_ESTIMAT As Short = 3
	Public Const cdMLWEI_MODE_PART As Short = 4
	Public Const cdMLWEI_MODE_CENTER_WEI_AVERAGE As Short = 5
	Public Const cdMLWEI_MODE_UNKNOWN As Short = -1
	Public Const cdLOSSY As Short = 1
	Public Const cdNONE As Short = 2
	Public Const cdLOSSLESS As Short = 3
	''' <summary>
	''' The drive modes run 0 through 5, with SELFTIMER at 16 and UNKNOWN at -1.
	''' </summary>
	Public Const cdDRIVE_MODE_UNKNOWN As Short = -1
	Public Const cdDRIVE_MODE_SINGLE As Short = 0
	Public Const cdDRIVE_MODE_CONT As Short = 1
	Public Const cdDRIVE_MODE_MOVIE As Short = 2
	Public Const cdDRIVE_MODE_CONT_SPEED_PRIORITY As Short = 3
	Public Const cdDRIVE_MODE_CONT_LOW As Short = 4
	Public Const cdDRIVE_MODE_CONT_HIGHT As Short = 5
	Public Const cdDRIVE_MODE_SELFTIMER As Short = 16
	''' <summary>
	''' UNKNOWN is 2, inside the normal range, while NA is 255; treat them as distinct values.
	''' </summary>
	Public Const cdAF_DISTANCE_MANUAL As Short = 0
	Public Const cdAF_DISTANCE_AUTO As Short = 1
	Public Const cdAF_DISTANCE_UNKNOWN As Short = 2
	Public Const cdAF_DISTANCE_CLOSE_UP As Short = 3
	Public Const cdAF_DISTANCE_VERY_CLOSE As Short = 4
	Public Const cdAF_DISTANCE_CLOSE As Short = 5
	Public Const cdAF_DISTANCE_MIDDLE As Short = 6
	Public Const cdAF_DISTANCE_FAR As Short = 7
	Public Const cdAF_DISTANCE_NA As Short = 255
	''' <summary>
	''' The photo effects run 0 through 6, with UNKNOWN at -1. The ATCAPTURE counterpart for
	''' development, cdDEV_PHOTO_EFFECT_ATCAPTURE, is 255.
	''' </summary>
	Public Const cdPHOTO_EFFECT_OFF As Short = 0
	Public Const cdPHOTO_EFFECT_VIVID As Short = 1
	Public Const cdPHOTO_EFFECT_NEUTRAL As Short = 2
	Public Const cdPHOTO_EFFECT_LOW_SHARPENING As Short = 3
	Public Const cdPHOTO_EFFECT_SEPIA As Short = 4
	Public Const cdPHOTO_EFFECT_BW As Short = 5
	Public Const cdPHOTO_EFFECT_CUSTOM As Short = 6
	Public Const cdPHOTO_EFFECT_UNKNOWN As Short = -1
	Public Const cdCOLOR_MATRIX_ATCAPTURE As Short = 0
	Public Const cdCOLOR_MATRIX_1 As Short = 1
	Public Const cdCOLOR_MATRIX_2 As Short = 2
	Public Const cdCOLOR_MATRIX_3 As Short = 3
	Public Const cdCOLOR_MATRIX_4 As Short = 4
	Public Const cdCOLOR_MATRIX_5 As Short = 5
	Public Const cdCOLOR_MATRIX_UNKNOWN As Short = -1
	''' <summary>
	''' The device property IDs form the sequence 1 through 15. Slots 12 and 13 carry an extra
	''' &amp;H8000000: 134217740 = &amp;H8000000 + 12 and 134217741 = &amp;H8000000 + 13, which is
	''' why those two are declared Integer.
	''' </summary>
	Public Const cdDEVICE_PROP_INVALID As Integer = -1
	Public Const cdDEVICE_PROP_MODEL_ID As Short = 1
	Public Const cdDEVICE_PROP_MODEL_NAME As Short = 2
	Public Const cdDEVICE_PROP_SLIDE_SHOW_CAP As Short = 3
	Public Const cdDEVICE_PROP_UPLOAD_FILE_CAP As Short = 4
	Public Const cdDEVICE_PROP_ROTATION_CAP As Short = 5
	Public Const cdDEVICE_PROP_DPOF_CAP As Short = 6
	Public Const cdDEVICE_PROP_THUMB_VALID_AREA As Short = 7
	Public Const cdDEVICE_PROP_RELEASE_CONTROL_CAP As Short = 8
	Public Const cdDEVICE_PROP_RAW_DEVELOP_FACULTIES As Short = 9
	Public Const cdDEVICE_PROP_PARSE_FACULTIES As Short = 10
	Public Const cdDEVICE_PROP_OWNER_NAME As Integer = 134217740
	Public Const cdDEVICE_PROP_TIME As Integer = 134217741
	Public Const cdDEVICE_PROP_FIRMWARE_VERSION As Short = 14
	Public Const cdDEVICE_PROP_BATTERY_STATUS As Short = 15
	''' <summary>
	''' The release-setting IDs 1 through 15 follow the same pattern. BEEP, MLWEI_MODE, FOCUS_POINT,
	''' CONTRAST, COLOR_GAIN, SHARPNESS, ISO_SPEED_RATINGS and FLASH_COMP carry &amp;H8000000; for
	''' example, 134217730 = &amp;H8000000 + 2.
	''' </summary>
	Public Const cdREL_SET_SELF_TIMER As Short = 1
	Public Const cdREL_SET_BEEP As Integer = 134217730
	Public Const cdREL_SET_EZOOM As Short = 3
	Public Const cdREL_SET_MLWEI_MODE As Integer = 134217732
	''' <summary>
	''' The codes 0 through 5 map to different modes than cdMLWEI_MODE_* does, and UNKNOWN here is
	''' 255.
	''' </summary>
	Public Const cdREL_VAL_MLWEI_MODE_CENTER_WEI_AVERAGE As Short = 0
	Public Const cdREL_VAL_MLWEI_MODE_SPOT As Short = 1
	Public Const cdREL_VAL_MLWEI_MODE_AVERAGE As Short = 2
	Public Const cdREL_VAL_MLWEI_MODE_EVALUATIVE As Short = 3
	Public Const cdREL_VAL_MLWEI_MODE_PART As Short = 4
	Public Const cdREL_VAL_MLWEI_MODE_CENTER_WEI_AVERAGE_2 As Short = 5
	Public Const cdREL_VAL_MLWEI_MODE_UNKNOWN As Short = 255
	Public Const cdREL_SET_FOCUS_POINT As Integer = 134217733
	''' <summary>
	''' NA and MF are both 0. CENTER_ONLY is &amp;H1000 and 3_POINTS is &amp;H3000.
	''' </summary>
	Public Const cdREL_VAL_FOCUS_POINT_NA As Short = 0
	Public Const cdREL_VAL_FOCUS_POINT_CENTER_ONLY As Short = 4096
	Public Const cdREL_VAL_FOCUS_POINT_3_POINTS As Short = 12288
	Public Const cdREL_VAL_FOCUS_POINT_MF As Short = 0
	Public Const cdREL_VAL_FOCUS_POINT_AUTO As Short = 1
	Public Const cdREL_VAL_FOCUS_POINT_RIGHT As Short = 2
	Public Const cdREL_VAL_FOCUS_POINT_CENTER As Short = 3
	Public Const cdREL_VAL_FOCUS_POINT_LEFT As Short = 4
	''' <summary>
	''' The AF_* values are 3_POINTS plus a position code: 12289 = 12288 + FOCUS_POINT_AUTO (1), and
	''' the series runs through AF_LEFT = 12288 + 4.
	''' </summary>
	Public Const cdREL_VAL_FOCUS_POINT_AF_AUTO As Integer = 12289
	Public Const cdREL_VAL_FOCUS_POINT_AF_RIGHT As Integer = 12290
	Public Const cdREL_VAL_FOCUS_POINT_AF_CENTER As Integer = 12291
	Public Const cdREL_VAL_FOCUS_POINT_AF_LEFT As Integer = 12292
	Public Const cdREL_SET_SLOW_SHUTTER As Short = 6
	Public Const cdREL_SET_AF_MODE As Short = 7
	Public Const cdREL_SET_CONTRAST As Integer = 134217736
	''' <summary>
	''' Contrast, color gain and sharpness all use -1, 0 and 1, with 127 as INVALID. The Short type
	''' keeps the negative values signed.
	''' </summary>
	Public Const cdREL_VAL_CONTRAST_LOW As Short = -1
	Public Const cdREL_VAL_CONTRAST_NORMAL As Short = 0
	Public Const cdREL_VAL_CONTRAST_HIGH As Short = 1
	Public Const cdREL_VAL_CONTRAST_INVALID As Short = 127
	Public Const cdREL_SET_COLOR_GAIN As Integer = 134217737
	Public Const cdREL_VAL_COLOR_GAIN_LOW As Short = -1
	Public Const cdREL_VAL_COLOR_GAIN_NORMAL As Short = 0
	Public Const cdREL_VAL_COLOR_GAIN_HIGH As Short = 1
	Public Const cdREL_VAL_COLOR_GAIN_INVALID As Short = 127
	Public Const cdREL_SET_SHARPNESS As Integer = 134217738
	Public Const cdREL_VAL_SHARPNESS_LOW As Short = -1
	Public Const cdREL_VAL_SHARPNESS_NORMAL As Short = 0
	Public Const cdREL_VAL_SHARPNESS_HIGH As Short = 1
	Public Const cdREL_VAL_SHARPNESS_INVALID As Short = 127
	Public Const cdREL_SET_PARAMETER_SET As Short = 11
	''' <summary>
	''' Has the same numeric value as cdDEVICE_PROP_OWNER_NAME, and FLASH_COMP matches
	''' cdDEVICE_PROP_TIME, so the context decides which meaning applies.
	''' </summary>
	Public Const cdREL_SET_ISO_SPEED_RATINGS As Integer = 134217740
	''' <summary>
	''' Each doubling of ISO adds 8, with third steps at +3 and +5. For example, ISO_100 is 72,
	''' ISO_125 is 75, ISO_160 is 77 and ISO_200 is 80. The scale runs from 40 (ISO_6) to 120
	''' (ISO_6400), with AUTO at 0 and NA at -1.
	''' </summary>
	Public Const cdREL_VAL_ISO_AUTO As Short = 0
	Public Const cdREL_VAL_ISO_6 As Short = 40
	Public Const cdREL_VAL_ISO_8 As Short = 43
	Public Const cdREL_VAL_ISO_10 As Short = 45
	Public Const cdREL_VAL_ISO_12 As Short = 48
	Public Const cdREL_VAL_ISO_16 As Short = 51
	Public Const cdREL_VAL_ISO_20 As Short = 53
	Public Const cdREL_VAL_ISO_25 As Short = 56
	Public Const cdREL_VAL_ISO_32 As Short = 59
	Public Const cdREL_VAL_ISO_40 As Short = 61
	Public Const cdREL_VAL_ISO_50 As Short = 64
	Public Const cdREL_VAL_ISO_64 As Short = 67
	Public Const cdREL_VAL_ISO_80 As Short = 69
	Public Const cdREL_VAL_ISO_100 As Short = 72
	Public Const cdREL_VAL_ISO_125 As Short = 75
	Public Const cdREL_VAL_ISO_160 As Short = 77
	Public Const cdREL_VAL_ISO_200 As Short = 80
	Public Const cdREL_VAL_ISO_250 As Short = 83
	Public Const cdREL_VAL_ISO_320 As Short = 85
	Public Const cdREL_VAL_ISO_400 As Short = 88
	Public Const cdREL_VAL_ISO_500 As Short = 91
	Public Const cdREL_VAL_ISO_640 As Short = 93
	Public Const cdREL_VAL_ISO_800 As Short = 96
	Public Const cdREL_VAL_ISO_1000 As Short = 99
	Public Const cdREL_VAL_ISO_1250 As Short = 101
	Public Const cdREL_VAL_ISO_1600 As Short = 104
	Public Const cdREL_VAL_ISO_2000 As Short = 107
	Public Const cdREL_VAL_ISO_2500 As Short = 109
	Public Const cdREL_VAL_ISO_3200 As Short = 112
	Public Const cdREL_VAL_ISO_4000 As Short = 115
	Public Const cdREL_VAL_ISO_5000 As Short = 117
	Public Const cdREL_VAL_ISO_6400 As Short = 120
	Public Const cdREL_VAL_ISO_NA As Short = -1
	Public Const cdREL_SET_FLASH_COMP As Integer = 134217741
	''' <summary>
	''' After 14 and 15, the sequence resumes at 32 through 37.
	''' </summary>
	Public Const cdREL_SET_AEB_EXPOSURE_COMP As Short = 14
	Public Const cdREL_SET_EF_LENS_ID As Short = 15
	Public Const cdREL_SET_AV_OPEN As Short = 32
	Public Const cdREL_SET_AV_MAX As Short = 33
	Public Const cdREL_SET_FOCAL_LENGTH As Short = 34
	Public Const cdREL_SET_FOCAL_LENGTH_TELE As Short = 35
	Public Const cdREL_SET_FOCAL_LENGTH_WIDE As Short = 36
	Public Const cdREL_SET_FOCAL_LENGTH_DENOMINATOR As Short = 37
	''' <summary>
	''' This group uses multiples of 256: DISP_AV is 1×256 and COLOR_MATRIX is 18×256. Several of
	''' these also carry &amp;H8000000, as shown below.
	''' </summary>
	Public Const cdREL_SET_DISP_AV As Short = 256
	Public Const cdREL_SET_AV_OPEN_APEX As Short = 512
	Public Const cdREL_SET_EZOOM_SIZE As Short = 768
	''' <summary>
	''' 134218752 = &amp;H8000000 + 4×256, which fills the fourth slot of the 256-step series.
	''' </summary>
	Public Const cdREL_SET_FOCAL_ML_SPOT_POS As Integer = 134218752
	Public Const cdREL_SET_DISP_AV_MAX As Short = 1280
	Public Const cdREL_SET_AV_MAX_APEX As Short = 1536
	Public Const cdREL_SET_FOCAL_LENGTH_OF_TELE As Short = 2304
	Public Const cdREL_SET_EZOOM_SIZE_TELE As Short = 2560
	''' <summary>
	''' 134220544 = &amp;H8000000 + 11×256. AF_LIGHT is +12×256, and FLASH_QUANTITY (below) is
	''' +14×256.
	''' </summary>
	Public Const cdREL_SET_PHOTO_EFFECT As Integer = 134220544
	Public Const cdREL_SET_AF_LIGHT As Integer = 134220800
	Public Const cdREL_SET_FLASH_QUANTITY_COUNT As Short = 3328
	Public Const cdREL_SET_FLASH_QUANTITY As Integer = 134221312
	Public Const cdREL_SET_ROTATION_ANGLE As Short = 3840
	Public Const cdREL_SET_ROTATION_SENSE As Short = 4096
	Public Const cdREL_SET_KELVIN_VALUE As Short = 4352
	Public Const cdREL_SET_COLOR_MATRIX As Short = 4608
	''' <summary>
	''' The release kinds are single bits 1, 2, 4 and 8, so they can be combined with Or.
	''' </summary>
	Public Const cdREL_KIND_THUMB_TO_PC As Short = 1
	Public Const cdREL_KIND_PICT_TO_PC As Short = 2
	Public Const cdREL_KIND_THUMB_TO_CAM As Short = 4
	Public Const cdREL_KIND_PICT_TO_CAM As Short = 8
	Public Const cdREL_FINDER_TO_LCD As Short = 1
	Public Const cdREL_FINDER_TO_VIDEO As Short = 2
	Public Const cdREL_FINDER_TO_OFF As Short = 3
	''' <summary>
	''' The flash modes run 0 through 6, with NA at 255.
	''' </summary>
	Public Const cdFLASH_MODE_OFF As Short = 0
	Public Const cdFLASH_MODE_AUTO As Short = 1
	Public Const cdFLASH_MODE_ON As Short = 2
	Public Const cdFLASH_MODE_RED_EYE As Short = 3
	Public Const cdFLASH_MODE_SLOW_SYNC As Short = 4
	Public Const cdFLASH_MODE_AUTO_PLUS_RED_EYE As Short = 5
	Public Const cdFLASH_MODE_ON_PLUS_RED_EYE As Short = 6
	Public Const cdFLASH_MODE_NA As Short = 255
	''' <summary>
	''' Code 24 is 000 (zero). Each whole step of 100 in the name moves the code by 8, halves move
	''' by 4, and thirds move by 3 or 5. For example, 100_MINUS is 24 + 8 = 32, and 300_PLUS is 24 −
	''' 24 = 0.
	''' </summary>
	Public Const cdCOMP_300_PLUS As Short = 0
	Public Const cdCOMP_266_PLUS As Short = 3
	Public Const cdCOMP_250_PLUS As Short = 4
	Public Const cdCOMP_233_PLUS As Short = 5
	Public Const cdCOMP_200_PLUS As Short = 8
	Public Const cdCOMP_166_PLUS As Short = 11
	Public Const cdCOMP_150_PLUS As Short = 12
	Public Const cdCOMP_133_PLUS As Short = 13
	Public Const cdCOMP_100_PLUS As Short = 16
	Public Const cdCOMP_066_PLUS As Short = 19
	Public Const cdCOMP_050_PLUS As Short = 20
	Public Const cdCOMP_033_PLUS As Short = 21
	Public Const cdCOMP_000_PLUS As Short = 24
	Public Const cdCOMP_033_MINUS As Short = 27
	Public Const cdCOMP_050_MINUS As Short = 28
	Public Const cdCOMP_066_MINUS As Short = 29
	Public Const cdCOMP_100_MINUS As Short = 32
	Public Const cdCOMP_133_MINUS As Short = 35
	Public Const cdCOMP_150_MINUS As Short = 36
	Public Const cdCOMP_166_MINUS As Short = 37
	Public Const cdCOMP_200_MINUS As Short = 40
	Public Const cdCOMP_233_MINUS As Short = 43
	Public Const cdCOMP_250_MINUS As Short = 44
	Public Const cdCOMP_266_MINUS As Short = 45
	Public Const cdCOMP_300_MINUS As Short = 48
	Public Const cdCOMP_NA As Short = 255
	''' <summary>
	''' Special aperture codes: 0, NA at -1, and Max and Open at 32766 and 32767, at the top of
	''' Short range so they cannot be mistaken for normal steps.
	''' </summary>
	Public Const cdREMOTE_SET_AV_00 As Short = 0
	Public Const cdREMOTE_SET_AV_NA As Short = -1
	Public Const cdREMOTE_SET_AV_Open As Short = 32767
	Public Const cdREMOTE_SET_AV_Max As Short = 32766
	''' <summary>
	''' In the third-step scale, full stops fall on multiples of 8 (AV3_10 = 8, AV3_14 = 16) and the
	''' two intermediate steps sit at +3 and +5.
	''' </summary>
	Public Const cdREMOTE_SET_AV3_10 As Short = 8
	Public Const cdREMOTE_SET_AV3_11 As Short = 11
	Public Const cdREMOTE_SET_AV3_12 As Short = 13
	Public Const cdREMOTE_SET_AV3_14 As Short = 16
	Public Const cdREMOTE_SET_AV3_16 As Short = 19
	Public Const cdREMOTE_SET_AV3_18 As Short = 21
	Public Const cdREMOTE_SET_AV3_20 As Short = 24
	Public Const cdREMOTE_SET_AV3_22 As Short = 27
	Public Const cdREMOTE_SET_AV3_25 As Short = 29
	Public Const cdREMOTE_SET_AV3_28 As Short = 32
	Public Const cdREMOTE_SET_AV3_32 As Short = 35
	Public Const cdREMOTE_SET_AV3_35 As Short = 37
	Public Const cdREMOTE_SET_AV3_40 As Short = 40
	Public Const cdREMOTE_SET_AV3_45 As Short = 43
	Public Const cdREMOTE_SET_AV3_50 As Short = 45
	Public Const cdREMOTE_SET_AV3_56 As Short = 48
	Public Const cdREMOTE_SET_AV3_63 As Short = 51
	Public Const cdREMOTE_SET_AV3_71 As Short = 53
	Public Const cdREMOTE_SET_AV3_80 As Short = 56
	Public Const cdREMOTE_SET_AV3_90 As Short = 59
	Public Const cdREMOTE_SET_AV3_100 As Short = 61
	Public Const cdREMOTE_SET_AV3_110 As Short = 64
	Public Const cdREMOTE_SET_AV3_130 As Short = 67
	Public Const cdREMOTE_SET_AV3_140 As Short = 69
	Public Const cdREMOTE_SET_AV3_160 As Short = 72
	Public Const cdREMOTE_SET_AV3_180 As Short = 75
	Public Const cdREMOTE_SET_AV3_200 As Short = 77
	Public Const cdREMOTE_SET_AV3_220 As Short = 80
	Public Const cdREMOTE_SET_AV3_250 As Short = 83
	Public Const cdREMOTE_SET_AV3_290 As Short = 85
	Public Const cdREMOTE_SET_AV3_320 As Short = 88
	Public Const cdREMOTE_SET_AV3_360 As Short = 91
	Public Const cdREMOTE_SET_AV3_400 As Short = 93
	Public Const cdREMOTE_SET_AV3_450 As Short = 96
	Public Const cdREMOTE_SET_AV3_510 As Short = 99
	Public Const cdREMOTE_SET_AV3_570 As Short = 101
	Public Const cdREMOTE_SET_AV3_640 As Short = 104
	Public Const cdREMOTE_SET_AV3_720 As Short = 107
	Public Const cdREMOTE_SET_AV3_810 As Short = 109
	Public Const cdREMOTE_SET_AV3_910 As Short = 112
	''' <summary>
	''' The half-step scale adds 4 per half stop. Its full-stop codes equal the third-step ones, so
	''' AV2_14, AV3_14 and AV1_14 are all 16.
	''' </summary>
	Public Const cdREMOTE_SET_AV2_10 As Short = 8
	Public Const cdREMOTE_SET_AV2_12 As Short = 12
	Public Const cdREMOTE_SET_AV2_14 As Short = 16
	Public Const cdREMOTE_SET_AV2_18 As Short = 20
	Public Const cdREMOTE_SET_AV2_20 As Short = 24
	Public Const cdREMOTE_SET_AV2_25 As Short = 28
	Public Const cdREMOTE_SET_AV2_28 As Short = 32
	Public Const cdREMOTE_SET_AV2_35 As Short = 36
	Public Const cdREMOTE_SET_AV2_40 As Short = 40
	Public Const cdREMOTE_SET_AV2_45 As Short = 44
	Public Const cdREMOTE_SET_AV2_56 As Short = 48
	Public Const cdREMOTE_SET_AV2_67 As Short = 52
	Public Const cdREMOTE_SET_AV2_80 As Short = 56
	Public Const cdREMOTE_SET_AV2_95 As Short = 60
	Public Const cdREMOTE_SET_AV2_110 As Short = 64
	Public Const cdREMOTE_SET_AV2_130 As Short = 68
	Public Const cdREMOTE_SET_AV2_160 As Short = 72
	Public Const cdREMOTE_SET_AV2_190 As Short = 76
	Public Const cdREMOTE_SET_AV2_220 As Short = 80
	Public Const cdREMOTE_SET_AV2_270 As Short = 84
	Public Const cdREMOTE_SET_AV2_320 As Short = 88
	Public Const cdREMOTE_SET_AV2_380 As Short = 92
	Public Const cdREMOTE_SET_AV2_450 As Short = 96
	Public Const cdREMOTE_SET_AV2_540 As Short = 100
	Public Const cdREMOTE_SET_AV2_640 As Short = 104
	Public Const cdREMOTE_SET_AV2_760 As Short = 108
	Public Const cdREMOTE_SET_AV2_910 As Short = 112
	''' <summary>
	''' The full-stop scale moves 8 per step, from 8 up to 112, matching the last code of the AV2
	''' and AV3 tables.
	''' </summary>
	Public Const cdREMOTE_SET_AV1_10 As Short = 8
	Public Const cdREMOTE_SET_AV1_14 As Short = 16
	Public Const cdREMOTE_SET_AV1_20 As Short = 24
	Public Const cdREMOTE_SET_AV1_28 As Short = 32
	Public Const cdREMOTE_SET_AV1_40 As Short = 40
	Public Const cdREMOTE_SET_AV1_56 As Short = 48
	Public Const cdREMOTE_SET_AV1_80 As Short = 56
	Public Const cdREMOTE_SET_AV1_110 As Short = 64
	Public Const cdREMOTE_SET_AV1_160 As Short = 72
	Public Const cdREMOTE_SET_AV1_220 As Short = 80
	Public Const cdREMOTE_SET_AV1_320 As Short = 88
	Public Const cdREMOTE_SET_AV1_450 As Short = 96
	Public Const cdREMOTE_SET_AV1_640 As Short = 104
	Public Const cdREMOTE_SET_AV1_910 As Short = 112
	''' <summary>
	''' NA is -1 and BULB is 4, both below the first timed code, 16.
	''' </summary>
	Public Const cdREMOTE_SET_TV_NA As Short = -1
	Public Const cdREMOTE_SET_TV_BULB As Short = 4
	''' <summary>
	''' Codes rise as the named time shortens, 8 per halving, with thirds at +3 and +5: 30sec is 16,
	''' 1sec is 56 and 0sec5 is 64. The table ends at 168.
	''' </summary>
	Public Const cdREMOTE_SET_TV3_30sec As Short = 16
	Public Const cdREMOTE_SET_TV3_25sec As Short = 19
	Public Const cdREMOTE_SET_TV3_20sec As Short = 21
	Public Const cdREMOTE_SET_TV3_15sec As Short = 24
	Public Const cdREMOTE_SET_TV3_13sec As Short = 27
	Public Const cdREMOTE_SET_TV3_10sec As Short = 29
	Public Const cdREMOTE_SET_TV3_8sec As Short = 32
	Public Const cdREMOTE_SET_TV3_6sec As Short = 35
	Public Const cdREMOTE_SET_TV3_5sec As Short = 37
	Public Const cdREMOTE_SET_TV3_4sec As Short = 40
	Public Const cdREMOTE_SET_TV3_3sec2 As Short = 43
	Public Const cdREMOTE_SET_TV3_2sec5 As Short = 45
	Public Const cdREMOTE_SET_TV3_2sec As Short = 48
	Public Const cdREMOTE_SET_TV3_1sec6 As Short = 51
	Public Const cdREMOTE_SET_TV3_1sec3 As Short = 53
	Public Const cdREMOTE_SET_TV3_1sec As Short = 56
	Public Const cdREMOTE_SET_TV3_0sec8 As Short = 59
	Public Const cdREMOTE_SET_TV3_0sec6 As Short = 61
	Public Const cdREMOTE_SET_TV3_0sec5 As Short = 64
	Public Const cdREMOTE_SET_TV3_0sec4 As Short = 67
	Public Const cdREMOTE_SET_TV3_0sec3 As Short = 69
	Public Const cdREMOTE_SET_TV3_4 As Short = 72
	Public Const cdREMOTE_SET_TV3_5 As Short = 75
	Public Const cdREMOTE_SET_TV3_6 As Short = 77
	Public Const cdREMOTE_SET_TV3_8 As Short = 80
	Public Const cdREMOTE_SET_TV3_10 As Short = 83
	Public Const cdREMOTE_SET_TV3_13 As Short = 85
	Public Const cdREMOTE_SET_TV3_15 As Short = 88
	Public Const cdREMOTE_SET_TV3_20 As Short = 91
	Public Const cdREMOTE_SET_TV3_25 As Short = 93
	Public Const cdREMOTE_SET_TV3_30 As Short = 96
	Public Const cdREMOTE_SET_TV3_40 As Short = 99
	Public Const cdREMOTE_SET_TV3_50 As Short = 101
	Public Const cdREMOTE_SET_TV3_60 As Short = 104
	Public Const cdREMOTE_SET_TV3_80 As Short = 107
	Public Const cdREMOTE_SET_TV3_100 As Short = 109
	Public Const cdREMOTE_SET_TV3_125 As Short = 112
	Public Const cdREMOTE_SET_TV3_160 As Short = 115
	Public Const cdREMOTE_SET_TV3_200 As Short = 117
	Public Const cdREMOTE_SET_TV3_250 As Short = 120
	Public Const cdREMOTE_SET_TV3_320 As Short = 123
	Public Const cdREMOTE_SET_TV3_400 As Short = 125
	Public Const cdREMOTE_SET_TV3_500 As Short = 128
	Public Const cdREMOTE_SET_TV3_640 As Short = 131
	Public Const cdREMOTE_SET_TV3_800 As Short = 133
	Public Const cdREMOTE_SET_TV3_1000 As Short = 136
	Public Const cdREMOTE_SET_TV3_1250 As Short = 139
	Public Const cdREMOTE_SET_TV3_1600 As Short = 141
	Public Const cdREMOTE_SET_TV3_2000 As Short = 144
	Public Const cdREMOTE_SET_TV3_2500 As Short = 147
	Public Const cdREMOTE_SET_TV3_3200 As Short = 149
	Public Const cdREMOTE_SET_TV3_4000 As Short = 152
	Public Const cdREMOTE_SET_TV3_5000 As Short = 155
	Public Const cdREMOTE_SET_TV3_6400 As Short = 157
	Public Const cdREMOTE_SET_TV3_8000 As Short = 160
	Public Const cdREMOTE_SET_TV3_10000 As Short = 163
	Public Const cdREMOTE_SET_TV3_12800 As Short = 165
	Public Const cdREMOTE_SET_TV3_16000 As Short = 168
	''' <summary>
	''' The half-step scale adds 4 per step and shares its full-step codes with the third-step
	''' table; for example, TV2_1sec and TV3_1sec are both 56.
	''' </summary>
	Public Const cdREMOTE_SET_TV2_30sec As Short = 16
	Public Const cdREMOTE_SET_TV2_20sec As Short = 20
	Public Const cdREMOTE_SET_TV2_15sec As Short = 24
	Public Const cdREMOTE_SET_TV2_10sec As Short = 28
	Public Const cdREMOTE_SET_TV2_8sec As Short = 32
	Public Const cdREMOTE_SET_TV2_6sec As Short = 36
	Public Const cdREMOTE_SET_TV2_4sec As Short = 40
	Public Const cdREMOTE_SET_TV2_3sec As Short = 44
	Public Const cdREMOTE_SET_TV2_2sec As Short = 48
	Public Const cdREMOTE_SET_TV2_1sec5 As Short = 52
	Public Const cdREMOTE_SET_TV2_1sec As Short = 56
	Public Const cdREMOTE_SET_TV2_0sec7 As Short = 60
	Public Const cdREMOTE_SET_TV2_0sec5 As Short = 64
	Public Const cdREMOTE_SET_TV2_0sec3 As Short = 68
	Public Const cdREMOTE_SET_TV2_4 As Short = 72
	Public Const cdREMOTE_SET_TV2_6 As Short = 76
	Public Const cdREMOTE_SET_TV2_8 As Short = 80
	Public Const cdREMOTE_SET_TV2_10 As Short = 84
	Public Const cdREMOTE_SET_TV2_15 As Short = 88
	Public Const cdREMOTE_SET_TV2_20 As Short = 92
	Public Const cdREMOTE_SET_TV2_30 As Short = 96
	Public Const cdREMOTE_SET_TV2_45 As Short = 100
	Public Const cdREMOTE_SET_TV2_60 As Short = 104
	Public Const cdREMOTE_SET_TV2_90 As Short = 108
	Public Const cdREMOTE_SET_TV2_125 As Short = 112
	Public Const cdREMOTE_SET_TV2_180 As Short = 116
	Public Const cdREMOTE_SET_TV2_250 As Short = 120
	Public Const cdREMOTE_SET_TV2_350 As Short = 124
	Public Const cdREMOTE_SET_TV2_500 As Short = 128
	Public Const cdREMOTE_SET_TV2_750 As Short = 132
	Public Const cdREMOTE_SET_TV2_1000 As Short = 136
	Public Const cdREMOTE_SET_TV2_1500 As Short = 140
	Public Const cdREMOTE_SET_TV2_2000 As Short = 144
	Public Const cdREMOTE_SET_TV2_3000 As Short = 148
	Public Const cdREMOTE_SET_TV2_4000 As Short = 152
	Public Const cdREMOTE_SET_TV2_6000 As Short = 156
	Public Const cdREMOTE_SET_TV2_8000 As Short = 160
	Public Const cdREMOTE_SET_TV2_12000 As Short = 164
	Public Const cdREMOTE_SET_TV2_16000 As Short = 168
	''' <summary>
	''' The full-step scale moves 8 per step from 16 to 168.
	''' </summary>
	Public Const cdREMOTE_SET_TV1_30sec As Short = 16
	Public Const cdREMOTE_SET_TV1_15sec As Short = 24
	Public Const cdREMOTE_SET_TV1_8sec As Short = 32
	Public Const cdREMOTE_SET_TV1_4sec As Short = 40
	Public Const cdREMOTE_SET_TV1_2sec As Short = 48
	Public Const cdREMOTE_SET_TV1_1sec As Short = 56
	Public Const cdREMOTE_SET_TV1_0sec5 As Short = 64
	Public Const cdREMOTE_SET_TV1_4 As Short = 72
	Public Const cdREMOTE_SET_TV1_8 As Short = 80
	Public Const cdREMOTE_SET_TV1_15 As Short = 88
	Public Const cdREMOTE_SET_TV1_30 As Short = 96
	Public Const cdREMOTE_SET_TV1_60 As Short = 104
	Public Const cdREMOTE_SET_TV1_125 As Short = 112
	Public Const cdREMOTE_SET_TV1_250 As Short = 120
	Public Const cdREMOTE_SET_TV1_500 As Short = 128
	Public Const cdREMOTE_SET_TV1_1000 As Short = 136
	Public Const cdREMOTE_SET_TV1_2000 As Short = 144
	Public Const cdREMOTE_SET_TV1_4000 As Short = 152
	Public Const cdREMOTE_SET_TV1_8000 As Short = 160
	Public Const cdREMOTE_SET_TV1_16000 As Short = 168
	''' <summary>
	''' The special white-balance values lie outside the normal codes, which run 0 through 12 and 14
	''' through 16. ATCAPTURE is 255, BY_POS is -32768 (&amp;H8000 as a Short), USE_COEFFICIENT is
	''' 4095 and INVALID is 32767.
	''' </summary>
	Public Const cdWB_ATCAPTURE As Short = 255
	Public Const cdWB_BY_POS As Short = -32768
	Public Const cdWB_USE_COEFFICIENT As Short = 4095
	Public Const cdWB_INVALID As Short = 32767
	Public Const cdWB_AUTO As Short = 0
	Public Const cdWB_DAY_LIGHT As Short = 1
	Public Const cdWB_CLOUDY As Short = 2
	Public Const cdWB_TUNGSTEN As Short = 3
	Public Const cdWB_FLUORESCENT As Short = 4
	Public Const cdWB_FLASH As Short = 5
	Public Const cdWB_CUSTOM As Short = 6
	Public Const cdWB_BW As Short = 7
	Public Const cdWB_SHADE As Short = 8
	Public Const cdWB_KELVIN As Short = 9
	Public Const cdWB_PCSET1 As Short = 10
	Public Const cdWB_PCSET2 As Short = 11
	Public Const cdWB_PCSET3 As Short = 12
	Public Const cdWB_FLUORESCENT_H As Short = 14
	Public Const cdWB_CUSTOM_1 As Short = 15
	Public Const cdWB_CUSTOM_2 As Short = 16
	''' <summary>
	''' Every cdDEV_RANGE_*, FORMAT, ADOBE_RGB and FALSE_* value is a distinct single bit, so they
	''' can be combined with Or. PE_1, FORMAT_16_BIT and ADOBE_RGB need Integer because they exceed
	''' Short range.
	''' </summary>
	Public Const cdDEV_RANGE_1 As Short = 1
	Public Const cdDEV_RANGE_2 As Short = 2
	Public Const cdDEV_RANGE_WB_1 As Short = 256
	Public Const cdDEV_RANGE_WB_2 As Short = 512
	Public Const cdDEV_RANGE_WB_3 As Short = 1024
	Public Const cdDEV_RANGE_PE_1 As Integer = 1048576
	Public Const cdDEV_FORMAT_16_BIT As Integer = 65536
	Public Const cdDEV_ADOBE_RGB As Integer = 131072
	Public Const cdDEV_FALSE_COLOR_FILTER As Short = 4096
	Public Const cdDEV_FALSE_RESO_FILTER As Short = 8192
	''' <summary>
	''' The cdDEV_TYPE_* values are distinct single bits: 1, 16, 32, 64, 256 and 4096.
	''' </summary>
	Public Const cdDEV_TYPE_RANGE_1 As Short = 1
	Public Const cdDEV_TYPE_RANGE_WB_1 As Short = 256
	Public Const cdDEV_TYPE_RANGE_NOISE_1 As Short = 4096
	Public Const cdDEV_TYPE_A As Short = 16
	Public Const cdDEV_TYPE_B As Short = 32
	Public Const cdDEV_TYPE_C As Short = 64
	''' <summary>
	''' The development contrast scale runs -2 through 2 with ATCAPTURE at 255, unlike
	''' cdREL_VAL_CONTRAST_*, which uses -1 through 1 and 127.
	''' </summary>
	Public Const cdCONTRAST_WEAK_2 As Short = -2
	Public Const cdCONTRAST_WEAK As Short = -1
	Public Const cdCONTRAST_STANDARD As Short = 0
	Public Const cdCONTRAST_STRONG As Short = 1
	Public Const cdCONTRAST_STRONG_2 As Short = 2
	Public Const cdCONTRAST_ATCAPTURE As Short = 255
	Public Const cdCOLOR_DEPTH_LIGHT_2 As Short = -2
	Public Const cdCOLOR_DEPTH_LIGHT As Short = -1
	Public Const cdCOLOR_DEPTH_STANDARD As Short = 0
	Public Const cdCOLOR_DEPTH_DEEP As Short = 1
	Public Const cdCOLOR_DEPTH_DEEP_2 As Short = 2
	Public Const cdCOLOR_DEPTH_ATCAPTURE As Short = 255
	Public Const cdENHANCE_WEAK_2 As Short = -2
	Public Const cdENHANCE_WEAK As Short = -1
	Public Const cdENHANCE_STANDARD As Short = 0
	Public Const cdENHANCE_STRONG As Short = 1
	Public Const cdENHANCE_STRONG_2 As Short = 2
	''' <summary>
	''' OFF is 3, outside the -2 through 2 strength scale.
	''' </summary>
	Public Const cdENHANCE_OFF As Short = 3
	Public Const cdENHANCE_ATCAPTURE As Short = 255
	Public Const cdDEV_PHOTO_EFFECT_ATCAPTURE As Short = 255
	Public Const cdHUE_M_2 As Short = -2
	Public Const cdHUE_M_1 As Short = -1
	Public Const cdHUE_STANDARD As Short = 0
	Public Const cdHUE_P_1 As Short = 1
	Public Const cdHUE_P_2 As Short = 2
	Public Const cdHUE_ATCAPTURE As Short = 255
	''' <summary>
	''' These are aliases: cdHUE_1 equals cdHUE_M_1 (-1) and cdHUE_2 equals cdHUE_P_1 (1).
	''' </summary>
	Public Const cdHUE_1 As Short = -1
	Public Const cdHUE_2 As Short = 1
	''' <summary>
	''' Edge level and edge frequency each have six codes, 0 through 5, plus ATCAPTURE at 255.
	''' </summary>
	Public Const cdEDGE_LEVEL_ATCAPTURE As Short = 255
	Public Const cdEDGE_LEVEL_0 As Short = 0
	Public Const cdEDGE_LEVEL_1 As Short = 1
	Public Const cdEDGE_LEVEL_2 As Short = 2
	Public Const cdEDGE_LEVEL_3 As Short = 3
	Public Const cdEDGE_LEVEL_4 As Short = 4
	Public Const cdEDGE_LEVEL_5 As Short = 5
	Public Const cdEDGE_FREQ_ATCAPTURE As Short = 255
	Public Const cdEDGE_FREQ_0 As Short = 0
	Public Const cdEDGE_FREQ_1 As Short = 1
	Public Const cdEDGE_FREQ_2 As Short = 2
	Public Const cdEDGE_FREQ_3 As Short = 3
	Public Const cdEDGE_FREQ_4 As Short = 4
	Public Const cdEDGE_FREQ_5 As Short = 5
	Public Const cdGAMMA_SRC_ATCAPTURE As Short = 255
	Public Const cdGAMMA_SRC_MODIFIED_PARAM As Short = 0
	Public Const cdGAMMA_SRC_SPECIFIED_PARAM As Short = 1
	''' <summary>
	''' Color space uses 1 and 2, with ATCAPTURE at 255; 0 is not a defined code.
	''' </summary>
	Public Const cdCOLOR_SPACE_ATCAPTURE As Short = 255
	Public Const cdCOLOR_SPACE_S_RGB As Short = 1
	Public Const cdCOLOR_SPACE_ADOBE_RGB As Short = 2
	Public Const cdMEMTYPE_FILE As Short = 0
	''' <summary>
	''' As a Short, -16384 is &amp;HC000, so this mask keeps the top two bits, while the direction
	''' mask 15 keeps the low nibble. For example, landscape (16384, &amp;H4000) combined with
	''' direction 2 packs to &amp;H4002.
	''' </summary>
	Public Const cdSTITCH_CONFIG_MASK_ORIENTATION As Short = -16384
	Public Const cdSTITCH_CONFIG_MASK_SHOOTING_DIRECTION As Short = 15
	Public Const cdORIENTATION_PORTRAIT As Short = 0
	Public Const cdORIENTATION_LANDSCAPE As Short = 16384
	''' <summary>
	''' The five directions, 0 through 4, all fit inside the low-nibble mask.
	''' </summary>
	Public Const cdSHOOTING_DIRECTION_HORIZONTAL_POSITIVE As Short = 0
	Public Const cdSHOOTING_DIRECTION_HORIZONTAL_NEGATIVE As Short = 1
	Public Const cdSHOOTING_DIRECTION_VERTICAL_POSITIVE As Short = 2
	Public Const cdSHOOTING_DIRECTION_VERTICAL_NEGATIVE As Short = 3
	Public Const cdSHOOTING_DIRECTION_TWO_DIMENSION As Short = 4
	
	' cdIMG_PROP_CUSTOM_FUNC2
	Public Structure cdCustomFunction2
		''' <summary>
		''' Twenty-two Integers (88 bytes): length followed by CFn_0 through CFn_20. The numbering
		''' starts at 0, unlike cdCustomFunction.
		''' </summary>
		Dim length As Integer
		Dim CFn_0 As Integer
		Dim CFn_1 As Integer
		Dim CFn_2 As Integer
		Dim CFn_3 As Integer
		Dim CFn_4 As Integer
		Dim CFn_5 As Integer
		Dim CFn_6 As Integer
		Dim CFn_7 As Integer
		Dim CFn_8 As Integer
		Dim CFn_9 As Integer
		Dim CFn_10 As Integer
		Dim CFn_11 As Integer
		Dim CFn_12 As Integer
		Dim CFn_13 As Integer
		Dim CFn_14 As Integer
		Dim CFn_15 As Integer
		Dim CFn_16 As Integer
		Dim CFn_17 As Integer
		Dim CFn_18 As Integer
		Dim CFn_19 As Integer
		Dim CFn_20 As Integer
	End Structure
	
	Public Structure cdPersonalFunction
		''' <summary>
		''' Thirty-two Integers (128 bytes): length followed by PFn_0 through PFn_30.
		''' </summary>
		Dim length As Integer
		Dim PFn_0 As Integer
		Dim PFn_1 As Integer
		Dim PFn_2 As Integer
		Dim PFn_3 As Integer
		Dim PFn_4 As Integer
		Dim PFn_5 As Integer
		Dim PFn_6 As Integer
		Dim PFn_7 As Integer
		Dim PFn_8 As Integer
		Dim PFn_9 As Integer
		Dim PFn_10 As Integer
		Dim PFn_11 As Integer
		Dim PFn_12 As Integer
		Dim PFn_13 As Integer
		Dim PFn_14 As Integer
		Dim PFn_15 As Integer
		Dim PFn_16 As Integer
		Dim PFn_17 As Integer
		Dim PFn_18 As Integer
		Dim PFn_19 As Integer
		Dim PFn_20 As Integer
		Dim PFn_21 As Integer
		Dim PFn_22 As Integer
		Dim PFn_23 As Integer
		Dim PFn_24 As Integer
		Dim PFn_25 As Integer
		Dim PFn_26 As Integer
		Dim PFn_27 As Integer
		Dim PFn_28 As Integer
		Dim PFn_29 As Integer
		Dim PFn_30 As Integer
	End Structure
	
	Public Structure cdPersonalFunctionValue
		''' <summary>
		''' Twenty-five Integers (100 bytes). Only some PFn numbers have slots, and some take
		''' several (High/Low, or nine for PFn_25), so a field's offset comes from its position in
		''' this list, not from its PFn number.
		''' </summary>
		Dim length As Integer
		Dim PFn_1_Value As Integer
		Dim PFn_2_Value As Integer
		Dim PFn_3_Value As Integer
		Dim PFn_4_Value_High As Integer
		Dim PFn_4_Value_Low As Integer
		Dim PFn_5_Value_High As Integer
		Dim PFn_5_Value_Low As Integer
		Dim PFn_8_Value As Integer
		Dim PFn_19_Value_High As Integer
		Dim PFn_19_Value_Low As Integer
		Dim PFn_20_Value As Integer
		Dim PFn_23_Value_Timer6 As Integer
		Dim PFn_23_Value_Timer16 As Integer
		Dim PFn_23_Value_Release As Integer
		Dim PFn_25_Value_AEmode As Integer
		Dim PFn_25_Value_Metering As Integer
		Dim PFn_25_Value_Shutter As Integer
		Dim PFn_25_Value_AFmode As Integer
		Dim PFn_25_Value_AFframe As Integer
		Dim PFn_25_Value_Quality As Integer
		Dim PFn_25_Value_WBmode As Integer
		Dim PFn_25_Value_Develop As Integer
		Dim PFn_25_Value_Matrix As Integer
		Dim PFn_27_Value As Integer
	End Structure
	
	Public Structure cdCustomFunction
		''' <summary>
		''' Sixteen Integers (64 bytes), numbered CFn_1 through CFn_15, with no CFn_0.
		''' </summary>
		Dim length As Integer
		Dim CFn_1 As Integer
		Dim CFn_2 As Integer
		Dim CFn_3 As Integer
		Dim CFn_4 As Integer
		Dim CFn_5 As Integer
		Dim CFn_6 As Integer
		Dim CFn_7 As Integer
		Dim CFn_8 As Integer
		Dim CFn_9 As Integer
		Dim CFn_10 As Integer
		Dim CFn_11 As Integer
		Dim CFn_12 As Integer
		Dim CFn_13 As Integer
		Dim CFn_14 As Integer
		Dim CFn_15 As Integer
	End Structure
	
	''' <summary>
	''' Three Integers; six of these make up cdDevEdgeLevelTable.
	''' </summary>
	Public Structure cdEdgeLevel
		Dim xyz_hi As Integer
		Dim xyz_lo As Integer
		Dim level As Integer
	End Structure
	
	''' <summary>
	''' Six Integers; six of these make up cdDevEdgeFreqTable.
	''' </summary>
	Public Structure cdEdgeFreq
		Dim filter1_hi As Integer
		Dim filter1_lo As Integer
		Dim filter2_hi As Integer
		Dim filter2_lo As Integer
		Dim x As Integer
		Dim y As Integer
	End Structure
	
	''' <summary>
	''' Same layout as cdPosition but a distinct type, so converting between the two means copying x
	''' and y.
	''' </summary>
	Public Structure cdDevPoint
		Dim x As Integer
		Dim y As Integer
	End Structure
	
	''' <summary>
	''' Four points, or 8 Integers (32 bytes) in total.
	''' </summary>
	Public Structure cdDevLUTPoint
		Dim p0 As cdDevPoint
		Dim p1 As cdDevPoint
		Dim p2 As cdDevPoint
		Dim p3 As cdDevPoint
	End Structure
	
	''' <summary>
	''' Three channels of 32 bytes each, giving 96 bytes per LUT.
	''' </summary>
	Public Structure cdDevGammaLUT
		Dim r As cdDevLUTPoint
		Dim g As cdDevLUTPoint
		Dim b As cdDevLUTPoint
	End Structure
	
	''' <summary>
	''' Right comes before Left, giving 2 × 96 = 192 bytes.
	''' </summary>
	Public Structure cdDevGammaLUTMatching
		Dim Right_Renamed As cdDevGammaLUT
		Dim Left_Renamed As cdDevGammaLUT
	End Structure
	
	Public Structure cdDevGammaLUTTable
		Dim Num As Integer
		''' <summary>
		''' VBFixedArray(1) records bounds 0 to 1 for VB file I/O. A new value still holds Nothing
		''' here until Initialize runs.
		''' </summary>
		<VBFixedArray(1)> Dim GammaLUT() As cdDevGammaLUT
		
		Public Sub Initialize()
			' ReDim without Preserve allocates a fresh two-element array (indices 0 and 1), so
			' calling Initialize again discards any LUTs already stored.
			ReDim GammaLUT(1)
		End Sub
	End Structure
	
	Public Structure cdDevEdgeLevelTable
		''' <summary>
		''' Six entries, indices 0 through 5, the same count as cdEDGE_LEVEL_0 through
		''' cdEDGE_LEVEL_5.
		''' </summary>
		<VBFixedArray(5)> Dim Param() As cdEdgeLevel
		
		Public Sub Initialize()
			' Allocates the six-element array. It must run before Param is indexed, and it
			' replaces any existing contents.
			ReDim Param(5)
		End Sub
	End Structure
	
	Public Structure cdDevEdgeFreqTable
		''' <summary>
		''' Six entries, indices 0 through 5, matching the count of cdEDGE_FREQ_0 through
		''' cdEDGE_FREQ_5.
		''' </summary>
		<VBFixedArray(5)> Dim Param() As cdEdgeFreq
		
		Public Sub Initialize()
			' Allocates the six entries, replacing any existing contents.
			ReDim Param(5)
		End Sub
	End Structure
	
	Public Structure cdWhiteBalance
		Dim r As Integer
		Dim g As Integer
		Dim b As Integer
	End Structure
	
	''' <summary>
	''' Nine Integers stored in the order mat00 through mat22, 36 bytes in total.
	''' </summary>
	Public Structure cdColorCollect
		Dim mat00 As Integer
		Dim mat01 As Integer
		Dim mat02 As Integer
		Dim mat10 As Integer
		Dim mat11 As Integer
		Dim mat12 As Integer
		Dim mat20 As Integer
		Dim mat21 As Integer
		Dim mat22 As Integer
	End Structure
	
	''' <summary>
	''' White balance and color matrix twice: (3 + 9) × 2 = 24 Integers, or 96 bytes.
	''' </summary>
	Public Structure cdWBParam
		Dim wb1 As cdWhiteBalance
		Dim cc1 As cdColorCollect
		Dim wb2 As cdWhiteBalance
		Dim cc2 As cdColorCollect
	End Structure
	
	''' <summary>
	''' cdDevWhiteBalance, cdDevColorCollect and cdDevWBParam repeat cdWhiteBalance, cdColorCollect
	''' and cdWBParam field for field, but they are distinct types, so moving data between them
	''' means copying each field.
	''' </summary>
	Public Structure cdDevWhiteBalance
		Dim r As Integer
		Dim g As Integer
		Dim b As Integer
	End Structure
	
	Public Structure cdDevColorCollect
		Dim mat00 As Integer
		Dim mat01 As Integer
		Dim mat02 As Integer
		Dim mat10 As Integer
		Dim mat11 As Integer
		Dim mat12 As Integer
		Dim mat20 As Integer
		Dim mat21 As Integer
		Dim mat22 As Integer
	End Structure
	
	Public Structure cdDevWBParam
		Dim wb1 As cdDevWhiteBalance
		Dim cc1 As cdDevColorCollect
		Dim wb2 As cdDevWhiteBalance
		Dim cc2 As cdDevColorCollect
	End Structure
	
	''' <summary>
	''' Modified takes 96 bytes and the three Short offsets take 6, then 2 padding bytes align
	''' OffsetCenter, for 108 bytes in total.
	''' </summary>
	Public Structure cdDevWBParamMatching
		Dim Modified As cdWBParam
		Dim OffsetR As Short
		Dim OffsetG As Short
		Dim OffsetB As Short
		Dim OffsetCenter As Integer
	End Structure
	
	''' <summary>
	''' Twenty-four cdWBParam entries of 96 bytes each, 2304 bytes in total. The first thirteen
	''' follow the order of cdWB_AUTO (0) through cdWB_PCSET3 (12), with Manual in the CUSTOM slot
	''' and Monochrome in the BW slot.
	''' </summary>
	Public Structure cdDevWBParamTable
		Dim Auto_Renamed As cdWBParam
		Dim Daylight As cdWBParam
		Dim Cloudy As cdWBParam
		Dim Tungsten As cdWBParam
		Dim Fluorescent As cdWBParam
		Dim Flash As cdWBParam
		Dim Manual As cdWBParam
		Dim Monochrome As cdWBParam
		Dim Shade As cdWBParam
		Dim Kelvin As cdWBParam
		Dim PCset1 As cdWBParam
		Dim PCset2 As cdWBParam
		Dim PCset3 As cdWBParam
		Dim T2000K As cdWBParam
		Dim T3000K As cdWBParam
		Dim T4000K As cdWBParam
		Dim T5000K As cdWBParam
		Dim T6000K As cdWBParam
		Dim T7000K As cdWBParam
		Dim T8000K As cdWBParam
		Dim T9000K As cdWBParam
		Dim T10000K As cdWBParam
		Dim T11000K As cdWBParam
		Dim T12000K As cdWBParam
	End Structure
	
	Public Structure cdDevParamWBCoefficient
		Dim Type As Integer
		Dim Size As Integer
		''' <summary>
		''' Holds Nothing until Initialize runs; after that it holds two bytes, indices 0 and 1.
		''' </summary>
		<VBFixedArray(1)> Dim Data() As Byte
		
		Public Sub Initialize()
			' Allocates a new two-byte array, replacing any existing contents.
			ReDim Data(1)
		End Sub
	End Structure
	
	''' <summary>
	''' A cdRect (16 bytes), an Integer and a cdSize (8 bytes), 28 bytes in total in sequence.
	''' </summary>
	Public Structure cdDevT_Dimension
		Dim DevelopArea As cdRect
		Dim ReductNumerator As Integer
		Dim DeveloppedSize As cdSize
	End Structure
	
	''' <summary>
	''' Returns the low 4 bits of q; for example, q = &amp;H0203 gives 3. q is only read, so passing
	''' it ByRef does not change the caller's variable.
	''' </summary>
	Public Function MOVIE_COMP_QUALITY(ByRef q As Integer) As Integer
		Return q And MOVIE_MASK
	End Function
	
	''' <summary>
	''' Masks off the low 8 bits and divides by 256, returning bits 8 and up. For example, q =
	''' &amp;H0203 (515) And -256 gives 512, and 512 / 256 = 2. Because the masked value is a
	''' multiple of 256, the division is exact and CInt does no rounding. The masked value must fit
	''' in a Short, or CShort throws OverflowException; for example, q = &amp;H10000 overflows.
	''' </summary>
	Public Function SUB_JPEG_COMP_QUALITY(ByRef q As Integer) As Integer
		Return CInt(CShort(q And SUB_JPEG_MASK) / 256)
	End Function
	
	''' <summary>
	''' Uses the same extraction as SUB_JPEG_COMP_QUALITY with the same Short-range limit; for
	''' example, s = &amp;H0105 gives 1.
	''' </summary>
	Public Function SUB_JPEG_SIZE(ByRef s As Integer) As Integer
		Return CInt(CShort(s And SUB_JPEG_MASK) / 256)
	End Function
	
	''' <summary>
	''' Returns the low 4 bits of s; for example, s = &amp;H0105 gives 5.
	''' </summary>
	Public Function MOVIE_SIZE(ByRef s As Integer) As Integer
		Return s And MOVIE_MASK
	End Function
	
	''' <summary>
	''' Returns the bits in place rather than shifted down, so a landscape value comes back as 16384
	''' and must be compared with cdORIENTATION_LANDSCAPE, not with 1. For example, d = &amp;H4002
	''' gives 16384. Under Option Strict Off, passing an Integer is narrowed to Short on the way in
	''' and throws if it is out of range.
	''' </summary>
	Public Function cdSTITCH_IMAGE_ORIENTATION(ByRef d As Short) As Short
		Return d And cdSTITCH_CONFIG_MASK_ORIENTATION
	End Function
	
	''' <summary>
	''' Keeps the low nibble; for example, d = &amp;H4002 gives 2, which is
	''' cdSHOOTING_DIRECTION_VERTICAL_POSITIVE.
	''' </summary>
	Public Function cdSTITCH_SHOOTING_DIRECTION(ByRef d As Short) As Short
		Return d And cdSTITCH_CONFIG_MASK_SHOOTING_DIRECTION
	End Function
	
	''' <summary>
	''' The shift on a Short is arithmetic, so a negative d shifts in sign bits, and the And
	''' &amp;HFF limits the result to 0 through 255. For example, d = &amp;H0302 (770) gives 3, and
	''' d = -16384 (&amp;HC000) gives 192.
	''' </summary>
	Public Function cdSTITCH_NUM_IMAGE_H(ByRef d As Short) As Short
		Return CShort((d >> 8) And &HFF)
	End Function
	
	''' <summary>
	''' Keeps the low byte; for example, d = 770 gives 2. The result is always 0 through 255, so
	''' CShort cannot overflow.
	''' </summary>
	Public Function cdSTITCH_NUM_IMAGE_V(ByRef d As Short) As Short
		Return CShort(d And &HFF)
	End Function
	
	''' <summary>
	''' Uses the same formula as cdSTITCH_NUM_IMAGE_H, reading the high byte; for example, d =
	''' &amp;H0201 gives 2.
	''' </summary>
	Public Function cdSTITCH_POSITION_H(ByRef d As Short) As Short
		Return CShort((d >> 8) And &HFF)
	End Function
	
	''' <summary>
	''' Uses the same formula as cdSTITCH_NUM_IMAGE_V, reading the low byte; for example, d =
	''' &amp;H0201 gives 1.
	''' </summary>
	Public Function cdSTITCH_POSITION_V(ByRef d As Short) As Short
		Return CShort(d And &HFF)
	End Function
End Module
