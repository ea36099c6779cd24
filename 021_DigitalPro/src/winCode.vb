' Gathers the Win32 interop the program calls directly: named constants for window styles, show
' commands, raster operations, shell folder ids and printer settings, native function
' declarations, and the structures they marshal. A few routines keep Win32 names but run managed
' code instead, forwarding to Win32 wrapper classes, the Atalasoft bitmap handle table or
' Stopwatch. The higher-level helpers combine these pieces. The wallpaper routine loads an image
' through clImage into a dpWorkspace, fits and pads it to the primary screen, writes a BMP to the
' preview folder and passes that path to SystemParametersInfo. The default-path routine turns a
' folder label into a shell folder path. Option Strict Off lets Integer results be tested as
' Booleans and lets Double quotients be stored in Integers.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports Atalasoft.Imaging
Imports Atalasoft.Imaging.Codec
Imports Atalasoft.Imaging.ImageProcessing
Imports Atalasoft.Imaging.ImageProcessing.Transforms
Imports DevExpress.XtraEditors

''' <summary>
''' Members of a Public Module are reachable project-wide without qualification, so callers write
''' SendMessage or getDefaultPath directly.
''' </summary>
Public Module winCode

    ''' <summary>
    ''' Window style bits are combined with Or into one style value. WS_OVERLAPPED and WS_TILED are
    ''' zero, so they add no bits to a combination.
    ''' </summary>
    Public Const WS_OVERLAPPED As Short = &H0S
    Public Const WS_POPUP As Double = &H80000000L
    Public Const WS_CHILD As Integer = &H40000000
    Public Const WS_MINIMIZE As Integer = &H20000000
    Public Const WS_VISIBLE As Integer = &H10000000
    Public Const WS_DISABLED As Integer = &H8000000
    Public Const WS_CLIPSIBLINGS As Integer = &H4000000
    Public Const WS_CLIPCHILDREN As Integer = &H2000000
    Public Const WS_MAXIMIZE As Integer = &H1000000
    ''' <summary>
    ''' WS_CAPTION is WS_BORDER Or WS_DLGFRAME: &amp;H800000 Or &amp;H400000 = &amp;HC00000.
    ''' </summary>
    Public Const WS_CAPTION As Integer = &HC00000
    Public Const WS_BORDER As Integer = &H800000
    Public Const WS_DLGFRAME As Integer = &H400000
    Public Const WS_VSCROLL As Integer = &H200000
    Public Const WS_HSCROLL As Integer = &H100000
    Public Const WS_SYSMENU As Integer = &H80000
    Public Const WS_THICKFRAME As Integer = &H40000
    Public Const WS_GROUP As Integer = &H20000
    Public Const WS_TABSTOP As Integer = &H10000
    Public Const WS_MAXIMIZEBOX As Integer = &H10000
    Public Const WS_MINIMIZEBOX As Integer = &H20000
    Public Const WS_TILED As Short = &H0S
    ''' <summary>
    ''' WS_ICONIC has the same value as WS_MINIMIZE, and WS_SIZEBOX has the same value as
    ''' WS_THICKFRAME, so each pair is interchangeable.
    ''' </summary>
    Public Const WS_ICONIC As Integer = &H20000000
    Public Const WS_SIZEBOX As Integer = &H40000

    ''' <summary>
    ''' Show commands for ShowWindow's nCommand. Several names share a value: SW_NORMAL with
    ''' SW_SHOWNORMAL, and SW_MAXIMIZE with SW_SHOWMAXIMIZED.
    ''' </summary>
    Public Const SW_HIDE As Short = &H0S
    Public Const SW_SHOWNORMAL As Short = &H1S
    Public Const SW_NORMAL As Short = &H1S
    Public Const SW_SHOWMINIMIZED As Short = &H2S
    Public Const SW_SHOWMAXIMIZED As Short = &H3S
    Public Const SW_MAXIMIZE As Short = &H3S
    Public Const SW_SHOWNOACTIVATE As Short = &H4S
    Public Const SW_SHOW As Short = &H5S
    Public Const SW_MINIMIZE As Short = &H6S
    Public Const SW_SHOWMINNOACTIVE As Short = &H7S
    Public Const SW_SHOWNA As Short = &H8S
    Public Const SW_RESTORE As Short = &H9S
    ''' <summary>
    ''' SW_MAX equals SW_SHOWDEFAULT, which is 10, the highest command listed.
    ''' </summary>
    Public Const SW_SHOWDEFAULT As Short = &HAS
    Public Const SW_MAX As Short = &HAS

    ''' <summary>
    ''' Ternary raster-operation codes for the blit functions. SRCCOPY copies the source pixels
    ''' unchanged.
    ''' </summary>
    Public Const SRCCOPY As Int32 = &HCC0020
    Public Const SRCPAINT As Int32 = &HEE0086
    Public Const SRCAND As Int32 = &H8800C6
    Public Const SRCINVERT As Int32 = &H660046
    Public Const SRCERASE As Int32 = &H440328
    Public Const NOTSRCCOPY As Int32 = &H330008
    Public Const NOTSRCERASE As Int32 = &H1100A6
    Public Const MERGECOPY As Int32 = &HC000CA
    Public Const MERGEPAINT As Int32 = &HBB0226
    Public Const PATCOPY As Int32 = &HF00021
    Public Const PATPAINT As Int32 = &HFB0A09
    Public Const PATINVERT As Int32 = &H5A0049
    Public Const DSTINVERT As Int32 = &H550009
    Public Const BLACKNESS As Short = &H42S
    Public Const WHITENESS As Int32 = &HFF0062

    ''' <summary>
    ''' Service kinds for WinINet connections.
    ''' </summary>
    Public Const INTERNET_SERVICE_URL As Short = &H0S
    Public Const INTERNET_SERVICE_FTP As Short = &H1S
    Public Const INTERNET_SERVICE_GOPHER As Short = &H2S
    Public Const INTERNET_SERVICE_HTTP As Short = &H3S

    ''' <summary>
    ''' Messages at WM_APP and above are free for application-defined use.
    ''' </summary>
    Public Const WM_APP As Int32 = &H8000
    ''' <summary>
    ''' WM_APP_LOADCARD is &amp;H8000 + 100 = 32868, so it cannot collide with system messages below
    ''' WM_APP.
    ''' </summary>
    Public Const WM_APP_LOADCARD As Int32 = WM_APP + 100

    ''' <summary>
    ''' The action code that SetWallpaper passes to SystemParametersInfo, with the image path as
    ''' lpvParam.
    ''' </summary>
    Private Const SPI_SETDESKWALLPAPER As Short = 20
    Private Const SPIF_SENDWININICHANGE As Short = &H2S
    Private Const SPIF_UPDATEINIFILE As Short = &H1S
    ''' <summary>
    ''' As a Short, &amp;HFFFFS is -1.
    ''' </summary>
    Public Const SHFMT_ID_DEFAULT As Short = &HFFFFS

    ''' <summary>
    ''' PROFILE_FILENAME as a PPROFILE dwType means pProfileData holds a file path. PROFILE_READ is
    ''' the access mode for OpenColorProfile.
    ''' </summary>
    Public Const PROFILE_FILENAME As Short = &H1S
    Public Const PROFILE_READ As Short = &H1S

#Region "Win32 API Delcarations"

    ''' <summary>
    ''' Every argument is Int32, so window handles and pointer-sized lParam values are passed at
    ''' 32-bit width.
    ''' </summary>
    <DllImport("User32.dll", EntryPoint:="SendMessage")>
    Public Function SendMessage(ByVal Handle As Int32, ByVal wMsg As Int32, ByVal wParam As Int32, ByVal lParam As Int32) As Int32
    End Function

    ''' <summary>
    ''' On success the printer handle is written back through phPrinter. The ANSI entry point
    ''' marshals pPrinterName as single-byte text.
    ''' </summary>
    Private Declare Function OpenPrinter Lib "winspool.drv" Alias "OpenPrinterA" (ByVal pPrinterName As String, ByRef phPrinter As Integer, ByRef pDefault As PRINTER_DEFAULTS) As Integer

    ' SHGetFolderPath, GetDesktopWindow, GetColorDirectory: stubs/Win32 (Win32.Shell32, User32, Mscms, project imports).
    ''' <summary>
    ''' Handles and pointers throughout these declarations are Int32, so they match the native
    ''' sizes only when the process runs as 32-bit.
    ''' </summary>
    Public Declare Function ShowWindow Lib "user32" (ByVal hWind As Int32, ByVal nCommand As Int32) As Boolean
    ''' <summary>
    ''' Returns 0 when no top-level window matches. Passing Nothing for either name matches any
    ''' value of that name.
    ''' </summary>
    Public Declare Function FindWindow Lib "user32" Alias "FindWindowA" (ByVal lpClassName As String, ByVal lpWindowName As String) As Int32
    ''' <summary>
    ''' Writes the owning process id through lpdwProcessId and returns the thread id. Comparing that
    ''' process id with GetCurrentProcessId shows whether a window belongs to this process.
    ''' </summary>
    Public Declare Function GetWindowThreadProcessId Lib "user32" (ByVal hwnd As Int32, ByRef lpdwProcessId As Int32) As Int32
    Public Declare Function GetCurrentProcessId Lib "kernel32" () As Int32
    Public Declare Function SetForeGroundWindow Lib "user32" Alias "SetForegroundWindow" (ByVal hWnd As Int32) As Boolean

    ''' <summary>
    ''' With the handle from GetCurrentProcess, this ends the running process immediately with
    ''' uExitCode.
    ''' </summary>
    Public Declare Function TerminateProcess Lib "kernel32" (ByVal hProcess As Int32, ByVal uExitCode As Int32) As Int32
    Public Declare Function GetCurrentProcess Lib "kernel32" () As Int32

    ''' <summary>
    ''' A Sub with the Win32 name that forwards to the Win32.Kernel32 wrapper, so call sites keep
    ''' the familiar signature.
    ''' </summary>
    Public Sub Sleep(ByVal dwMilliseconds As Int32)
        Win32.Kernel32.Sleep(dwMilliseconds)
    End Sub

    ''' <summary>
    ''' Memory from HeapAlloc on a heap made by HeapCreate is released with HeapFree, or all at once
    ''' by HeapDestroy of that heap. Every pointer is Int32.
    ''' </summary>
    Public Declare Function HeapAlloc Lib "kernel32" (ByVal hHeap As Int32, ByVal dwFlags As Int32, ByVal dwBytes As Int32) As Int32
    Public Declare Function HeapReAlloc Lib "kernel32" (ByVal hHeap As Int32, ByVal dwFlags As Int32, ByVal lpMem As Int32, ByVal dwBytes As Int32) As Int32
    Public Declare Function HeapFree Lib "kernel32" (ByVal hHeap As Int32, ByVal dwFlags As Int32, ByVal lpMem As Int32) As Int32

    Public Declare Function HeapCreate Lib "kernel32" (ByVal flOptions As Int32, ByVal dwInitialSize As Int32, ByVal dwMaximumSize As Int32) As Int32

    Public Declare Function HeapDestroy Lib "kernel32" (ByVal hHeap As Int32) As Int32

    ''' <summary>
    ''' uParam is UInt16, so callers convert literals explicitly, as SetWallpaper does with
    ''' Convert.ToUInt16(0).
    ''' </summary>
    Private Function SystemParametersInfo(ByVal uAction As Int32, ByVal uParam As UInt16, ByVal lpvParam As String, ByVal fuWinIni As Int32) As Int32
        Return Win32.User32.SystemParametersInfo(uAction, uParam, lpvParam, fuWinIni)
    End Function
    Declare Function SHFormatDrive Lib "shell32.dll" (ByVal hwnd As Int32, ByVal idrive As Int16, ByVal iID As Int16, ByVal iOptions As Int16) As Int32 'Returns -1 for error codes

    Public Declare Function GetLastError Lib "kernel32" () As Int32

    ' Bitmap handles are ids in the shared handle table (Atalasoft.Imaging.HBitmapTable); this frees one.
    Public Function DeleteObject(ByVal hObject As Int32) As Int32
        Return If(Atalasoft.Imaging.HBitmapTable.Remove(hObject), 1, 0)
    End Function

    ''' <summary>
    ''' The Int32 millisecond count turns negative after 2^31 ms, about 24.8 days of uptime, so
    ''' compare differences between readings rather than absolute values.
    ''' </summary>
    Public Declare Function GetTickCount Lib "kernel32" () As Int32

    ' The high-resolution counter through Stopwatch, which reads it on every platform.
    Public Function QueryPerformanceFrequency(ByRef Frequency As Long) As Boolean
        Frequency = Stopwatch.Frequency
        Return Stopwatch.IsHighResolution
    End Function
    ''' <summary>
    ''' Always returns True, because Stopwatch.GetTimestamp always yields a value.
    ''' </summary>
    Public Function QueryPerformanceCounter(ByRef Counter As Long) As Boolean
        Counter = Stopwatch.GetTimestamp
        Return True
    End Function

    'GDI32 API Declarations

    Public Declare Function GetICMProfile _
        Lib "gdi32" Alias "GetICMProfileA" _
        (ByVal hdc As Int32, _
         ByVal dw As Int32, _
         ByVal lpStr As String) As Int32

    ''' <summary>
    ''' The ANSI entry point: lpStr names the ICM profile file to attach to the device context.
    ''' </summary>
    Public Declare Function SetICMProfile _
        Lib "gdi32" Alias "SetICMProfileA" _
        (ByVal hdc As Int32, _
         ByVal lpStr As String) As Int32

    ''' <summary>
    ''' n selects the ICM mode for hdc. The previous mode is returned, so a caller can restore it.
    ''' </summary>
    Public Declare Function SetICMMode _
        Lib "gdi32" _
        (ByVal hdc As Int32, _
         ByVal n As Int32) As Int32

    'MSCMS.dll API Declarations

    Public Declare Function OpenColorProfile _
        Lib "mscms.dll" Alias "OpenColorProfileA" _
        (ByRef TPPROFILE As PPROFILE, _
         ByVal dword As Int32, _
         ByVal p2 As Int32, _
         ByVal p3 As Int32) As Int32

    ''' <summary>
    ''' The profile handle is passed by reference here and in the following mscms calls.
    ''' </summary>
    Public Declare Function CloseColorProfile _
        Lib "mscms.dll" _
        (ByRef THPROFILE As Int32) As Int32

    ''' <summary>
    ''' pdword carries the buffer size in and the needed or written size out, so a call with too
    ''' small a buffer reports how large the buffer must be.
    ''' </summary>
    Public Declare Function GetColorProfileFromHandle _
        Lib "mscms.dll" _
        (ByRef THPROFILE As Int32, _
         ByVal pbyte As String, _
         ByRef pdword As Int32) As Int32

#Region "Declare Definition"

    ''' <summary>
    ''' The profile descriptor for OpenColorProfile. dwType says how to read pProfileData, and
    ''' cbDataSize is its length in bytes.
    ''' </summary>
    Public Structure PPROFILE
        Dim dwType As Int32
        Dim pProfileData As String
        Dim cbDataSize As Int32
    End Structure

    ''' <summary>
    ''' VBFixedArray(n) declares an upper bound of n, so phDateTime has 3 elements, phAttributes 2
    ''' and phReserved 44 bytes.
    ''' </summary>
    Public Structure PPROFILEHEADER
        Public phSize As Int32                       '  profile size in bytes
        Public phCMMType As Int32           ' CMM for this profile
        Public phVersion As Int32            ' profile format version number
        Public phClass As Int32           ' type of profile
        Public phDataColorSpace As Int32                    ' color space of data
        Public phConnectionSpace As Int32           ' PCS
        <VBFixedArray(2)> Public phDateTime() As Int32    ' date profile was created
        Public phSignature As Int32                          ' magic number
        Public phPlatform As Int32     ' primary Platform
        Public phProfileFlags As Int32                       ' various bit settings
        Public phManufacturer As Int32                   ' device manufacturer
        Public phModel As Int32                            ' device model number
        <VBFixedArray(1)> Public phAttributes() As Int32  ' attributes of profile
        Public phRenderingIntent As Int32        ' rendering intent
        Public phIlluminant As CIEXYZ                      ' profile illuminant
        Public phCreator As Int32     ' profile creator
        <VBFixedArray(43)> Public phReserved() As Byte    ' reserved for future expansion

        ''' <summary>
        ''' The arrays stay Nothing until Initialize runs, so call it before passing the structure
        ''' to GetColorProfileHeader.
        ''' </summary>
        Public Sub Initialize()
            ReDim phDateTime(2)
            ReDim phAttributes(1)
            ReDim phReserved(43)
        End Sub

    End Structure

#End Region

    'API Declarations for color profiles

    Public Declare Function SetColorSpace _
        Lib "gdi32" _
        (ByVal hdc As Int32, _
         ByVal hColor As Int32) As Int32

    ''' <summary>
    ''' The header is filled in place through the ByRef structure, so its arrays must already be
    ''' allocated by PPROFILEHEADER.Initialize.
    ''' </summary>
    Public Declare Function GetColorProfileHeader _
    Lib "mscms.dll" _
    (ByRef THPROFILE As Int32, _
     ByRef TPPROFILEHEADER As PPROFILEHEADER) As Int32

    ''' <summary>
    ''' pstr is marshaled as an ANSI BSTR, and pbool receives a flag through its Int32 reference.
    ''' </summary>
    Public Declare Function GetColorProfileElement Lib "mscms.dll" ( _
        ByRef THPROFILE As Int32, _
        ByVal TTAGTYPE As Int32, _
        ByVal dword As Int32, _
        ByRef pdword As Int32, _
        <MarshalAs(UnmanagedType.AnsiBStr)> ByRef pstr As String, _
        ByRef pbool As Int32) As Int32

#Region "Declare Definition"

    ''' <summary>
    ''' Describes a logical color space for CreateColorSpace. winsRGB fills only the signature,
    ''' version, size, type and intent fields.
    ''' </summary>
    Public Structure LOGCOLORSPACE
        Public lcsSignature As Int32
        Public lcsVersion As Int32
        Public lcsSize As Int32
        Public lcsCSType As Int32
        Public lcsIntent As Int32
        Public lcsEndPoints As CIEXYZTRIPLE
        Public lcsGammaRed As Int32
        Public lcsGammaGreen As Int32
        Public lcsGammaBlue As Int32
        <VBFixedArray(260)> Public lcsFileName() As Byte

        ''' <summary>
        ''' ReDim with an upper bound of 260 allocates 261 bytes for the file name.
        ''' </summary>
        Public Sub Initialize()
            ReDim lcsFileName(260)
        End Sub

    End Structure

    Public Structure CIEXYZ
        Public ciexyzX As Int32
        Public ciexyzY As Int32
        Public ciexyzZ As Int32
    End Structure

    ''' <summary>
    ''' Endpoints of the red, green and blue primaries, each given as a CIEXYZ.
    ''' </summary>
    Public Structure CIEXYZTRIPLE
        Public ciexyzRed As CIEXYZ
        Public ciexyzGreen As CIEXYZ
        Public ciexyBlue As CIEXYZ
    End Structure

#End Region

    ''' <summary>
    ''' Returns a color space handle, or 0 on failure. winsRGB relies on that zero to detect
    ''' failure.
    ''' </summary>
    Public Declare Function CreateColorSpace Lib "gdi32" Alias "CreateColorSpaceA" (ByRef lplogcolorspace As LOGCOLORSPACE) As Int32
    Public Declare Function GetColorSpace Lib "gdi32" (ByVal hdc As Int32) As Int32

    'API declaration

    Public Function ShellExecute(ByVal hwnd As Int32, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Int32) As Int32
        Return Win32.Shell32.ShellExecute(hwnd, lpOperation, lpFile, lpParameters, lpDirectory, nShowCmd)
    End Function

    ''' <summary>
    ''' Fills the TIME_ZONE_INFORMATION passed by reference, whose name arrays need Initialize
    ''' first.
    ''' </summary>
    Public Declare Function GetTimeZoneInformation Lib "kernel32" (ByRef lpTimeZoneInformation As TIME_ZONE_INFORMATION) As Int32

    ''' <summary>
    ''' Fills WIN32_FILE_ATTRIBUTE_DATA for the named file through wData.
    ''' </summary>
    Private Declare Function GetFileAttributesEx Lib "kernel32" Alias "GetFileAttributesExA" (ByVal lpFileName As String, ByVal fInfoLevelId As Int32, ByRef wData As WIN32_FILE_ATTRIBUTE_DATA) As Int32
    ''' <summary>
    ''' The usual order is FileTimeToLocalFileTime, then FileTimeToSystemTime, to get calendar
    ''' fields in local time.
    ''' </summary>
    Private Declare Function FileTimeToSystemTime Lib "kernel32" (ByRef lpFileTime As FILETIME, ByRef lpSystemTime As SYSTEMTIME) As Long
    Private Declare Function FileTimeToLocalFileTime Lib "kernel32" (ByRef lpFileTime As FILETIME, ByRef lpLocalFileTime As FILETIME) As Long
    ''' <summary>
    ''' GetCursorPos gives screen coordinates. ScreenToClient rewrites the same POINTAPI in place,
    ''' relative to hwnd's client area.
    ''' </summary>
    Private Declare Function GetCursorPos Lib "user32" (ByRef lpPoint As POINTAPI) As Int32
    Private Declare Function ScreenToClient Lib "user32" (ByVal hwnd As Int32, ByRef lpPoint As POINTAPI) As Int32

#End Region

#Region "constants"

    Private Const CCHDEVICENAME As Short = 32S
    Private Const CCHFORMNAME As Short = 32S
    Private Const PRINTER_ACCESS_ADMINISTER As Short = &H4S
    Private Const PRINTER_ACCESS_USE As Short = &H8S
    Private Const STANDARD_RIGHTS_REQUIRED As Int32 = &HF0000
    Private Const PRINTER_ALL_ACCESS As Boolean = True

    Private Const DM_MODIFY As Short = 8S
    Private Const DM_COPY As Short = 2S

    ''' <summary>
    ''' DM_IN_BUFFER and DM_OUT_BUFFER carry the same values as DM_MODIFY and DM_COPY, 8 and 2.
    ''' </summary>
    Private Const DM_IN_BUFFER As Short = 8S
    Private Const DM_OUT_BUFFER As Short = 2S

    Private Const IDOK As Short = 1S
    Private Const GMEM_MOVEABLE As Short = &H2S
    Private Const GMEM_ZEROINIT As Short = &H40S
    Private Const GHND As Boolean = True

    Private Const vbNullPtr As Short = 0S

    ''' <summary>
    ''' dmFields marks which DEVMODE members are meaningful. For example, DM_ORIENTATION Or
    ''' DM_PAPERSIZE = &amp;H1 Or &amp;H2 = &amp;H3 flags orientation and paper size together.
    ''' </summary>
    Private Const DM_DUPLEX As Int32 = &H1000
    Private Const DM_ORIENTATION As Int32 = &H1
    Private Const DM_COPIES As Int32 = &H100
    Private Const DMPAPER_A4 As Short = 9S
    Private Const DM_PAPERSIZE As Int32 = &H2
    Private Const DMDUP_SIMPLEX As Short = 1S
    Private Const DMDUP_VERTICAL As Short = 2S
    Private Const DMDUP_HORIZONTAL As Short = 3S
    Private Const DMORIENT_PORTRAIT As Short = 1S
    Private Const DMORIENT_LANDSCAPE As Short = 2S

    ''' <summary>
    ''' These flags are combined with Or into a CSIDL value to change how the folder lookup behaves.
    ''' </summary>
    Private Const CSIDL_FLAG_CREATE As Int32 = &H8000
    Private Const CSIDL_FLAG_DONT_VERIFY As Int32 = &H4000

    Private Const CSIDL_ADMINTOOLS As Int32 = &H30
    Private Const CSIDL_ALTSTARTUP As Int32 = &H1D
    Private Const CSIDL_APPDATA As Int32 = &H1A
    Private Const CSIDL_BITBUCKET As Int32 = &HA
    Private Const CSIDL_COMMON_ADMINTOOLS As Int32 = &H2F
    Private Const CSIDL_COMMON_ALTSTARTUP As Int32 = &H1D
    Private Const CSIDL_COMMON_APPDATA As Int32 = &H23
    Private Const CSIDL_COMMON_DESKTOPDIRECTORY As Int32 = &H19
    Private Const CSIDL_COMMON_DOCUMENTS As Int32 = &H2E
    Private Const CSIDL_COMMON_FAVORITES As Int32 = &H1F
    Private Const CSIDL_COMMON_PROGRAMS As Int32 = &H17
    Private Const CSIDL_COMMON_STARTMENU As Int32 = &H16
    Private Const CSIDL_COMMON_STARTUP As Int32 = &H18
    Private Const CSIDL_COMMON_TEMPLATES As Int32 = &H2D
    Private Const CSIDL_CONTROLS As Int32 = &H3
    Private Const CSIDL_COOKIES As Int32 = &H21
    Private Const CSIDL_DESKTOP As Int32 = &H0
    Private Const CSIDL_DESKTOPDIRECTORY As Int32 = &H10
    Private Const CSIDL_DRIVES As Int32 = &H11
    Private Const CSIDL_FAVORITES As Int32 = &H6
    Private Const CSIDL_FONTS As Int32 = &H14
    Private Const CSIDL_HISTORY As Int32 = &H22
    Private Const CSIDL_INTERNET As Int32 = &H1
    Private Const CSIDL_INTERNET_CACHE As Int32 = &H20
    Private Const CSIDL_LOCAL_APPDATA As Int32 = &H1C
    Private Const CSIDL_MYPICTURES As Int32 = &H27
    Private Const CSIDL_NETHOOD As Int32 = &H13
    Private Const CSIDL_NETWORK As Int32 = &H12
    Private Const CSIDL_PERSONAL As Int32 = &H5
    Private Const CSIDL_PRINTERS As Int32 = &H4
    Private Const CSIDL_PRINTHOOD As Int32 = &H1B
    Private Const CSIDL_PROFILE As Int32 = &H28
    Private Const CSIDL_PROGRAM_FILES As Int32 = &H26
    Private Const CSIDL_PROGRAM_FILES_COMMON As Int32 = &H2B
    Private Const CSIDL_PROGRAM_FILES_COMMONX86 As Int32 = &H2C
    Private Const CSIDL_PROGRAM_FILESX86 As Int32 = &H2A
    Private Const CSIDL_PROGRAMS As Int32 = &H2
    Private Const CSIDL_RECENT As Int32 = &H8
    Private Const CSIDL_SENDTO As Int32 = &H9
    Private Const CSIDL_STARTMENU As Int32 = &HB
    Private Const CSIDL_STARTUP As Int32 = &H7
    Private Const CSIDL_SYSTEM As Int32 = &H25
    Private Const CSIDL_SYSTEMX86 As Int32 = &H29
    Private Const CSIDL_TEMPLATES As Int32 = &H15
    Private Const CSIDL_WINDOWS As Int32 = &H24

#End Region

#Region " Printer Enums & DeviceModes "

    ''' <summary>
    ''' The arrays are declared with upper bounds of 32, giving 33 bytes each once Initialize runs.
    ''' </summary>
    Private Structure DEVMODE
        <VBFixedArray(CCHDEVICENAME)> Public dmDeviceName() As Byte
        Public dmSpecVersion As Short
        Public dmDriverVersion As Short
        Public dmSize As Short
        Public dmDriverExtra As Short
        Public dmFields As Int32
        Public dmOrientation As Short
        Public dmPaperSize As Short
        Public dmPaperLength As Short
        Public dmPaperWidth As Short
        Public dmScale As Short
        Public dmCopies As Short
        Public dmDefaultSource As Short
        Public dmPrintQuality As Short
        Public dmColor As Short
        Public dmDuplex As Short
        Public dmYResolution As Short
        Public dmTTOption As Short
        Public dmCollate As Short
        <VBFixedArray(CCHFORMNAME)> Public dmFormName() As Byte
        Public dmUnusedPadding As Short
        Public dmBitsPerPel As Short
        Public dmPelsWidth As Int32
        Public dmPelsHeight As Int32
        Public dmDisplayFlags As Int32
        Public dmDisplayFrequency As Int32
        ''' <summary>
        ''' Allocates both name arrays. Until this runs they are Nothing.
        ''' </summary>
        Public Sub Initialize()
            ReDim dmDeviceName(CCHDEVICENAME)
            ReDim dmFormName(CCHFORMNAME)
        End Sub
    End Structure

    ''' <summary>
    ''' The access and default settings that OpenPrinter reads. pDevMode is a pointer held as Int32.
    ''' </summary>
    Private Structure PRINTER_DEFAULTS
        Dim pDatatype As String
        Dim pDevMode As Int32
        Dim DesiredAccess As Int32
    End Structure

    ''' <summary>
    ''' Every string member is an Int32 pointer into unmanaged memory, not a managed String.
    ''' </summary>
    Private Structure PRINTER_INFO_2
        Dim pServerName As Int32
        Dim pPrinterName As Int32
        Dim pShareName As Int32
        Dim pPortName As Int32
        Dim pDriverName As Int32
        Dim pComment As Int32
        Dim pLocation As Int32
        Dim pDevMode As Int32
        Dim pSepFile As Int32
        Dim pPrintProcessor As Int32
        Dim pDatatype As Int32
        Dim pParameters As Int32
        Dim pSecurityDescriptor As Int32
        Dim Attributes As Int32
        Dim Priority As Int32
        Dim DefaultPriority As Int32
        Dim StartTime As Int32
        Dim UntilTime As Int32
        Dim Status As Int32
        Dim cJobs As Int32
        Dim AveragePPM As Int32
    End Structure

#End Region

    ''' <summary>
    ''' Initialize gives each name array 64 bytes, because the upper bound is 63.
    ''' </summary>
    Public Structure TIME_ZONE_INFORMATION

        Public Sub Initialize()
            ReDim StandardName(63)
            ReDim DaylightName(63)
        End Sub

        Public Bias As Int32
        <VBFixedArray(63)> Public StandardName() As Byte
        Public StandardDate As SYSTEMTIME
        Public StandardBias As Int32
        <VBFixedArray(63)> Public DaylightName() As Byte
        Public DaylightDate As SYSTEMTIME
        Public DaylightBias As Int32
    End Structure

    Private Structure ACL
        Dim AclRevision As Byte
        Dim Sbz1 As Byte
        Dim AclSize As Short
        Dim AceCount As Short
        Dim Sbz2 As Short
    End Structure

    Private Structure SECURITY_DESCRIPTOR
        Dim Revision As Byte
        Dim Sbz1 As Byte
        Dim Control As Int32
        Dim Owner As Int32
        Dim Group As Int32
        Dim Sacl As Int32
        Dim Dacl As Int32
    End Structure

    ''' <summary>
    ''' The two halves of one 64-bit value: value = high * 2^32 + low, with low read as unsigned.
    ''' </summary>
    Public Structure FILETIME
        Dim dwLowDateTime As Int32
        Dim dwHighDateTime As Int32
    End Structure

    ''' <summary>
    ''' Size in bytes = nFileSizeHigh * 2^32 + nFileSizeLow. For example, high 1 and low 0 give
    ''' 4294967296 bytes.
    ''' </summary>
    Public Structure WIN32_FILE_ATTRIBUTE_DATA
        Public dwFileAttributes As Int32 ' DWORD
        Public ftCreationTime As FILETIME ' FILETIME
        Public ftLastAccessTime As FILETIME ' FILETIME
        Public ftLastWriteTime As FILETIME ' FILETIME
        Public nFileSizeHigh As Int32 ' DWORD
        Public nFileSizeLow As Int32 ' DWORD
    End Structure

    Public Structure SYSTEMTIME
        Dim wYear As Short
        Dim wMonth As Short
        Dim wDayOfWeek As Short
        Dim wDay As Short
        Dim wHour As Short
        Dim wMinute As Short
        Dim wSecond As Short
        Dim wMilliseconds As Short
    End Structure

    Private Structure POINTAPI

        Dim X As Int32
        Dim Y As Int32

    End Structure

    ''' <summary>
    ''' Because comObject is ByRef, the caller's variable is set to Nothing after the release. If
    ''' ReleaseComObject throws, the error is only logged and the variable keeps its reference.
    ''' </summary>
    Public Sub FreeCOM(ByRef comObject As Object)
        Dim releaseResult As Int32 = 0
        'release a Microsoft Com object
        Try
            Dim nRef As Int32 = 1
            nRef = Runtime.InteropServices.Marshal.ReleaseComObject(comObject)
            comObject = Nothing
        Catch ex As Exception
            ' The False argument is passed through to DP.dpEx, and the Sub returns normally.
            DP.dpEx(ex, "Error freeing Com object", False)
        End Try
    End Sub

    ''' <summary>
    ''' Returns ShellExecute's own result, with the desktop window as owner.
    ''' </summary>
    Public Function RunShellExecute(ByRef sTopic As String, ByRef sFile As String, ByRef sParams As String, ByRef sDirectory As String, ByRef nShowCmd As Integer) As Integer
        Dim lReturn As Integer
        Try
            lReturn = ShellExecute(GetDesktopWindow(), sTopic, sFile, sParams, sDirectory, nShowCmd)
            Return lReturn
        Catch ex As Exception
            DP.dpEx(ex, "Failed to execute file: " & sFile & " with: " & sParams, False)
            ' -1000 marks that the call threw, as distinct from any value ShellExecute itself
            ' returned.
            Return -1000
        End Try
    End Function

    ''' <summary>
    ''' Returns the color space handle, or 0 after showing a message box when creation fails,
    ''' because the function result is never assigned on that path.
    ''' </summary>
    Public Function winsRGB() As Integer
        Dim lReturn As Integer
        Dim sRGB As LOGCOLORSPACE
        lReturn = Nothing
        sRGB.lcsSignature = &H50534F43
        sRGB.lcsVersion = &H400
        ' The structure's size must be stored in lcsSize before the call.
        sRGB.lcsSize = Len(sRGB)
        ' Rendering intent: images
        sRGB.lcsIntent = 4
        ' Colour space type: sRGB
        sRGB.lcsCSType = &H73524742
        ' Now, create the Colorspace;
        lReturn = CreateColorSpace(sRGB)
        ' Under Option Strict Off the Integer handle is tested as a Boolean: any nonzero handle
        ' counts as success.
        If lReturn Then
            winsRGB = lReturn
        Else
            XtraMessageBox.Show("Failed to create sRGB colorspace.")
        End If
    End Function

    ''' <summary>
    ''' Returns True only when SystemParametersInfo accepts the file. Every failure path leaves the
    ''' default False.
    ''' </summary>
    Public Function SetWallpaper(Optional ByVal FileName As String = "") As Boolean
        ' Any runtime error jumps to err_, which restores the cursor and reports the error.
        On Error GoTo err_
        Dim i As Integer
        Dim k As Integer
        Dim input As New dpWorkspace
        Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Dim dinfo As New dpImaging.DisplayInfo
        dinfo.outputType = "Monitor"
        Dim iImage As clImage = New clImage
        iImage.Init(FileName, Nothing, True)
        ' A nonzero error_code means the load failed. The function then exits with the default
        ' False after resetting the cursor.
        Dim error_code As Integer = iImage.LoadFile(input, -1, dpImaging.imageType.dp_image_full, dinfo, False)
        If error_code <> 0 Then
            DP.dpError("loading file for wallpaper")
            Windows.Forms.Cursor.Current = Cursors.Arrow
            Exit Function
        End If
        Dim wpFile As String
        ' The wallpaper is rewritten to the same file in the preview folder on every call.
        wpFile = IO.Path.Combine(DP.dpAppSettings.sPreviewDir, "wallpaper.bmp")
        Dim cWidth As Int32 = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width
        Dim cHeight As Int32 = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height
        ' Scales input.Image toward the primary screen's width and height before padding.
        dpImaging.BitmapSizeToFit(input, cWidth, cHeight, False, True)
        Dim iCanvas As New Point
        ' The offsets center the image. Math.Abs returns an Integer, the / operator produces a
        ' Double, and assigning it to an Integer rounds half to even. For example, a 1440 by 1080
        ' image on a 1920 by 1080 screen gives X = 480 / 2 = 240 and Y = 0, while a difference of
        ' 241 gives 120.5, stored as 120.
        iCanvas.X = Math.Abs(input.Image.Width - cWidth) / 2
        iCanvas.Y = Math.Abs(input.Image.Height - cHeight) / 2
        Dim img As AtalaImage
        Dim s2 As New Size(cWidth, cHeight)
        ' Places the scaled image at iCanvas on a screen-sized canvas and fills the remaining area
        ' with black.
        Dim resizer As New ResizeCanvasCommand(s2, iCanvas, Color.Black)
        img = resizer.Apply(input.Image).Image
        error_code = 1
        If error_code Then
            'requested transform successful
            'always save as Bitmap when setting wallpaper
            Dim bmp2 As New Atalasoft.Imaging.Codec.BmpEncoder
            img.Save(wpFile, bmp2, Nothing)  'we only have 1 frame
            ' The flags 1 Or 2 = 3 store the setting in the user profile and broadcast the
            ' change, and a nonzero return means success.
            If SystemParametersInfo(SPI_SETDESKWALLPAPER, System.Convert.ToUInt16(0), wpFile, SPIF_UPDATEINIFILE Or SPIF_SENDWININICHANGE) <> 0 Then
                SetWallpaper = True
            Else
                DP.dpError("Failed to set Wallpaper")
            End If
        Else
            DP.dpError("Setting Wallpaper")
        End If
        ' Both the padded copy and the loaded image are disposed once the BMP is on disk.
        img.Dispose()
        input.Image.Dispose()
        Windows.Forms.Cursor.Current = Cursors.Arrow
        Exit Function
' The error path returns the default False.
err_:
        Windows.Forms.Cursor.Current = Cursors.Arrow
        DP.dpError("Setting Wallpaper")

    End Function

    ''' <summary>
    ''' Maps "My Documents", "Application Data" or "My Pictures" to a shell folder path.
    ''' "Application Data" uses the all-users folder plus the application name. Any other label
    ''' returns dpUtil.FC.Location. Any exception returns the working directory.
    ''' </summary>
    Public Function getDefaultPath(ByVal sPathType As String) As String
        Dim result As Int32 = 0
        Dim path As New String(" ", 260) 'used to allocate the length of the string
        ' For an unrecognized label, result stays 0, so no exception is thrown and this value
        ' passes through the trimming unchanged in meaning.
        path = dpUtil.FC.Location
        Try
            Select Case sPathType
                Case "My Documents"
                    ' The NUL trimming further down is applied to this result.
                    path = New String(" ", 260)
                    result = SHGetFolderPath(0, CSIDL_PERSONAL, 0, 0, path)
                Case "Application Data"
                    ' The NUL trimming and the AppName suffix further down are applied to
                    ' this result.
                    path = New String(" ", 260)
                    result = SHGetFolderPath(0, CSIDL_COMMON_APPDATA, 0, 0, path)
                Case Is = "My Pictures"
                    path = New String(" ", 260)
                    Try
                        ' Only an exception leads to the fallback to the common documents folder.
                        ' A failing HRESULT is handled by the check below instead.
                        result = SHGetFolderPath(1, CSIDL_MYPICTURES, 0, 1, path)
                    Catch ex As Exception
                        result = SHGetFolderPath(1, CSIDL_COMMON_DOCUMENTS, 0, 0, path)
                    End Try
            End Select
            ' A zero or other non-negative HRESULT passes silently. A negative one throws, which
            ' sends control to the outer Catch.
            Marshal.ThrowExceptionForHR(result)
            Try
                ' The buffer holds the path, a NUL, then the remaining spaces. For example,
                ' "C:\Data" + NUL + 252 spaces becomes "C:\Data" + NUL after Trim, InStr finds the
                ' NUL at 8, and Left keeps 7 characters, "C:\Data".
                path = Trim(path)
                If InStr(path, Chr(0)) > 1 Then
                    path = Left(path, InStr(path, Chr(0)) - 1)
                End If
            Catch ex As Exception
            End Try
            Select Case sPathType
                Case Is = "Application Data"
                    ' The application name becomes a subfolder of the all-users application data
                    ' folder.
                    getDefaultPath = IO.Path.Combine(path, DP.SPLicense.AppName)
                    Exit Function
                Case Else
                    getDefaultPath = path
            End Select
        Catch ex As Exception
            DP.dpLog("Error Getting default path for: " & sPathType, ex.Message, True)
            ' The error is logged, and the caller still receives a usable directory instead of an
            ' exception.
            getDefaultPath = DP.dpAppSettings.sWorkingDir
        End Try
    End Function

End Module
