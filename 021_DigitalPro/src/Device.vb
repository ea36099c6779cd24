Imports LogicNP.ShellObjects
Imports System.Reflection
Imports System.Runtime.InteropServices.Marshal
''' <summary>
''' Drive-type and media-type constants, geometry structures and kernel32 and winmm declarations.
''' </summary>
Module device

#Region " Declarations "

    'media state enumerations
    Public Const DRIVE_REMOVABLE As Short = 2
    ''' <summary>
    ''' These values are compared against results from GetDriveType.
    ''' </summary>
    Public Const DRIVE_FIXED As Short = 3
    Public Const DRIVE_REMOTE As Short = 4
    Public Const DRIVE_CDROM As Short = 5
    Public Const DRIVE_RAMDISK As Short = 6

    'error codes
    Public Const INVALID_HANDLE_VALUE = -1
    ''' <summary>
    ''' As an untyped hex literal this is the Integer -2147483648, which has the same bit pattern as
    ''' the unsigned flag.
    ''' </summary>
    Public Const GENERIC_READ = &H80000000
    Public Const FILE_SHARE_READ = &H1
    Public Const FILE_SHARE_WRITE = &H2
    Public Const FILE_ANY_ACCESS = 0
    Public Const FILE_READ_ACCESS = &H1
    Public Const FILE_WRITE_ACCESS = &H2
    Public Const OPEN_EXISTING = 3

    Public Const IOCTL_STORAGE_MEDIA_REMOVAL = &H2D4804
    Public Const IOCTL_STORAGE_EJECT_MEDIA = &H2D4808
    Public Const IOCTL_STORAGE_LOAD_MEDIA = &H2D480C
    Public Const IOCTL_STORAGE_CHECK_VERIFY = &H2D4800

    ''' <summary>
    ''' This is the same 260 used as the Size of the Folders path key.
    ''' </summary>
    Public Const MAX_PATH = 260

    ' a few values for the GetSystemMessage API function
    Public Const FORMAT_MESSAGE_FROM_SYSTEM = 4096
    Public Const FORMAT_MESSAGE_IGNORE_INSERTS = 512
    Public Const ERROR_FILE_NOT_FOUND = 2

    ' media lock struct used with DeviceIoControl
    Public Structure PREVENT_MEDIA_REMOVAL
        Dim PreventMediaRemoval As Byte
    End Structure

    ' media type constants
    Public Const IOCTL_DISK_GET_DRIVE_GEOMETRY = &H70000
    ''' <summary>
    ''' These values must stay in step with the cases in GetMediaType.
    ''' </summary>
    Public Const unknown = 0
    Public Const F5_1Pt2_512 = 1
    Public Const F3_1Pt44_512 = 2
    Public Const F3_2Pt88_512 = 3
    Public Const F3_20Pt8_512 = 4
    Public Const F3_720_512 = 5
    Public Const F5_360_512 = 6
    Public Const F5_320_512 = 7
    Public Const F5_320_1024 = 8
    Public Const F5_180_512 = 9
    Public Const F5_160_512 = 10
    Public Const Removable = 11
    Public Const FixedMedia = 12

    ' media geometry struct
    Public Structure DISK_GEOMETRY
        Dim Cylinders As Decimal ' take care of truncation errors for >4GB devices!
        Dim MediaType As Integer
        Dim TracksPerCylinder As Integer
        Dim SectorsPerTrack As Integer
        Dim BytesPerSector As Integer
    End Structure
#End Region

#Region " API Calls "
    ''' <summary>
    ''' The "A" aliases are the ANSI entry points, and Declare without a charset modifier marshals
    ''' strings as ANSI to match.
    ''' </summary>
    Declare Function GetLogicalDriveStrings Lib "kernel32" Alias "GetLogicalDriveStringsA" (ByVal nBufferLength As Integer, ByRef lpBuffer As String) As Integer
    Declare Function GetDriveType Lib "kernel32" Alias "GetDriveTypeA" (ByRef lpRootPathName As String) As Integer
    Declare Function CloseHandle Lib "kernel32" (ByVal hObject As Integer) As Integer
    Declare Function mciSendString Lib "winmm.dll" Alias "mciSendStringA" (ByRef lpstrCommand As String, ByRef lpstrReturnString As String, ByVal uReturnLength As Integer, ByVal hwndCallback As Integer) As Integer

#End Region


    ' returns a string representation of the media type (geometry) member
    Public Function GetMediaType(ByRef MediaType As Integer) As String
        ' Any value outside 0 to 12 falls through to "Unknown".
        Select Case MediaType
            Case device.unknown          ' Format is unknown
                Return "Format unknown"
            Case device.F5_1Pt2_512      ' 5.25", 1.2MB,  512 bytes/sector
                Return "5.25, 1.2MB, 512 bytes/sector"
            Case device.F3_1Pt44_512     ' 3.5",  1.44MB, 512 bytes/sector
                Return "3.5, 1.44MB, 512 bytes/sector"
            Case device.F3_2Pt88_512     ' 3.5",  2.88MB, 512 bytes/sector
                Return "3.5, 2.88MB, 512 bytes/sector"
            Case device.F3_20Pt8_512     ' 3.5",  20.8MB, 512 bytes/sector
                Return "3.5, 20.8MB, 512 bytes/sector"
            Case device.F3_720_512       ' 3.5",  720KB,  512 bytes/sector
                Return "3.5, 720KB, 512 bytes/sector"
            Case device.F5_360_512       ' 5.25", 360KB,  512 bytes/sector
                Return "5.25, 360KB, 512 bytes/sector"
            Case device.F5_320_512       ' 5.25", 320KB,  512 bytes/sector
                Return "5.25, 320KB, 512 bytes/sector"
            Case device.F5_320_1024      ' 5.25", 320KB,  1024 bytes/sector
                Return "5.25, 320KB, 1024 bytes/sector"
            Case device.F5_180_512       ' 5.25", 180KB,  512 bytes/sector
                Return "5.25, 180KB, 512 bytes/sector"
            Case device.F5_160_512       ' 5.25", 160KB,  512 bytes/sector
                Return "5.25, 160KB, 512 bytes/sector"
            Case device.Removable        ' Removable media other than floppy
                Return "Removable media other than floppy"
            Case device.FixedMedia      ' Fixed hard disk
                Return "Fixed hard disk"
            Case Else                   ' unknown
                Return "Unknown"
        End Select
    End Function

    ' return a message from the O/S
    ' see VB5 Black book for details on how this works
    Public Function GetSystemMessage(ByRef msgID As Integer) As String
        Dim sBuffer As String, lRet As Integer

        ' allocate a buffer
        sBuffer = Space(256)

        If lRet <> 0 Then
            ' return the created string
            Return Left(sBuffer, lRet)
        Else
            ' return unknown error message
            Return "unknown error"
        End If
    End Function
    ''' <summary>
    ''' Trims the path, then strips one trailing backslash. "C:\" becomes "C:", "C:\\" becomes
    ''' "C:\", and an empty string stays empty.
    ''' </summary>
    Private Function UnQualifyPath(ByVal sPath As String) As String
        sPath = Trim(sPath)
        If Right(sPath, 1) = "\" Then
            Return Left(sPath, Len(sPath) - 1)
        Else
            Return sPath
        End If
    End Function

End Module
