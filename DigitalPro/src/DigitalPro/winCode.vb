' Collects Win32 interop declarations for security descriptors, printers, color management, shell
' folders, window styles, raster operations, timing, time zones and file times, together with five
' helper routines built on some of them. RunShellExecute opens a file through ShellExecute,
' winsRGB creates a GDI sRGB color space, and SetWallpaper loads an image into a workspace,
' resamples it to the primary screen, writes a BMP and registers it with SystemParametersInfo.
' getDefaultPath turns a folder name into a path, mostly through SHGetFolderPath, and FreeCOM
' releases a runtime callable wrapper. The helpers keep no shared state; they read program
' settings and report failures through DP's logging and error routines.
Option Strict Off
Option Explicit On 

Imports System
Imports System.Runtime.InteropServices

Namespace DigitalPro
''' <summary>
''' Module members are implicitly Shared, so every Public declaration here is callable without an
''' instance or qualifier from code in the DigitalPro namespace.
''' </summary>
Public Module winCode
    'Windows API declarations required for
    '"dpWorkspace.CreateCurrentSubDir" function

    'The NT Security Descriptor
    Private Structure SECURITY_DESCRIPTOR
        ''' <summary>
        ''' Fields follow the native descriptor in order; Owner, Group, Sacl and Dacl are Integers,
        ''' so they hold 32-bit addresses rather than the owner, group or lists themselves.
        ''' </summary>
        Dim Revision As Byte
        Dim Sbz1 As Byte
        Dim Control As Integer
        Dim Owner As Integer
        Dim Group As Integer
        Dim Sacl As Integer
        Dim Dacl As Integer
    End Structure

    ''' <summary>
    ''' AclSize is the total byte size of the list including its entries, and AceCount is how many
    ''' entries follow this header.
    ''' </summary>
    Private Structure ACL
        Dim AclRevision As Byte
        Dim Sbz1 As Byte
        Dim AclSize As Short
        Dim AceCount As Short
        Dim Sbz2 As Short
    End Structure

    'Window API declarations required for
    '"SetDefaultPrinter" used sp we can set the printer
    'used to print or save as a PDF file.

    Private Const CCHDEVICENAME As Short = 32
    Private Const CCHFORMNAME As Short = 32

    ''' <summary>
    ''' dmFields is a bit set telling the driver which later fields are valid, e.g. DM_ORIENTATION
    ''' Or DM_COPIES (&amp;H1 Or &amp;H100 = &amp;H101) marks only dmOrientation and dmCopies as
    ''' meaningful.
    ''' </summary>
    Private Structure DEVMODE
        ' Printer Device Name
        <VBFixedArray(winCode.CCHDEVICENAME)> Dim dmDeviceName() As Byte
        Dim dmSpecVersion As Short
        Dim dmDriverVersion As Short
        Dim dmSize As Short
        Dim dmDriverExtra As Short
        ' Print Options
        Dim dmFields As Integer
        Dim dmOrientation As Short
        Dim dmPaperSize As Short
        Dim dmPaperLength As Short
        Dim dmPaperWidth As Short
        Dim dmScale As Short
        Dim dmCopies As Short
        Dim dmDefaultSource As Short
        Dim dmPrintQuality As Short
        Dim dmColor As Short
        Dim dmDuplex As Short
        Dim dmYResolution As Short
        Dim dmTTOption As Short
        Dim dmCollate As Short
        ' Paper Size
        <VBFixedArray(winCode.CCHFORMNAME)> Dim dmFormName() As Byte
        Dim dmUnusedPadding As Short
        Dim dmBitsPerPel As Short
        Dim dmPelsWidth As Integer
        Dim dmPelsHeight As Integer
        Dim dmDisplayFlags As Integer
        Dim dmDisplayFrequency As Integer
        ''' <summary>
        ''' Must be called before the structure is passed or its name arrays are read, since
        ''' constructing a structure does not allocate its arrays.
        ''' </summary>
        Public Sub Initialize()
            ReDim dmDeviceName(winCode.CCHDEVICENAME)
            ReDim dmFormName(winCode.CCHFORMNAME)
        End Sub
    End Structure

    ''' <summary>
    ''' Each p-prefixed member is the Integer address of a native string or structure, not the value
    ''' itself, so reading a name means copying from that address.
    ''' </summary>
    Private Structure PRINTER_INFO_2
        Dim pServerName As Integer
        Dim pPrinterName As Integer
        Dim pShareName As Integer
        Dim pPortName As Integer
        Dim pDriverName As Integer
        Dim pComment As Integer
        Dim pLocation As Integer
        Dim pDevMode As Integer
        Dim pSepFile As Integer
        Dim pPrintProcessor As Integer
        Dim pDatatype As Integer
        Dim pParameters As Integer
        Dim pSecurityDescriptor As Integer 'SECURITY_DESCRIPTOR
        Dim Attributes As Integer
        Dim Priority As Integer
        Dim DefaultPriority As Integer
        Dim StartTime As Integer
        Dim UntilTime As Integer
        Dim Status As Integer
        Dim cJobs As Integer
        Dim AveragePPM As Integer
    End Structure

    ''' <summary>
    ''' Passed to OpenPrinter to choose the data type, the starting device mode and the access
    ''' rights requested for the returned handle.
    ''' </summary>
    Private Structure PRINTER_DEFAULTS
        Dim pDatatype As String
        Dim pDevMode As Integer
        Dim DesiredAccess As Integer
    End Structure

    ''' <summary>
    ''' Access bits for PRINTER_DEFAULTS.DesiredAccess combine with Or, e.g.
    ''' STANDARD_RIGHTS_REQUIRED Or PRINTER_ACCESS_USE gives &amp;HF0008.
    ''' </summary>
    Private Const PRINTER_ACCESS_ADMINISTER As Short = &H4S
    Private Const PRINTER_ACCESS_USE As Short = &H8S
    Private Const STANDARD_RIGHTS_REQUIRED As Integer = &HF0000

    Private Const PRINTER_ALL_ACCESS As Boolean = True

    ''' <summary>
    ''' ANSI entry point; a nonzero return means success, and phPrinter then holds the printer
    ''' handle.
    ''' </summary>
    Private Declare Function OpenPrinter Lib "winspool.drv" Alias _
       "OpenPrinterA" (ByVal pPrinterName As String, ByRef phPrinter As Integer, ByRef pDefault As PRINTER_DEFAULTS) As Integer

    ''' <summary>
    ''' DM_IN_BUFFER and DM_OUT_BUFFER carry the same values as DM_MODIFY and DM_COPY, so either
    ''' name produces the same mode flag.
    ''' </summary>
    Private Const DM_MODIFY As Short = &H8S
    Private Const DM_COPY As Short = &H2S
    Private Const DM_IN_BUFFER As Short = &H8S
    Private Const DM_OUT_BUFFER As Short = &H2S
    Private Const IDOK As Short = 1
    Private Const GMEM_MOVEABLE As Short = &H2S
    Private Const GMEM_ZEROINIT As Short = &H40S
    Private Const GHND As Boolean = GMEM_MOVEABLE Or winCode.GMEM_ZEROINIT
    Private Const vbNullPtr As Short = 0
    ''' <summary>
    ''' Bits for DEVMODE.dmFields paired with the value constants below, e.g. DM_DUPLEX marks
    ''' dmDuplex, which then takes DMDUP_SIMPLEX, DMDUP_VERTICAL or DMDUP_HORIZONTAL.
    ''' </summary>
    Private Const DM_DUPLEX As Integer = &H1000
    Private Const DM_ORIENTATION As Integer = &H1
    Private Const DM_COPIES As Integer = &H100
    Private Const DMPAPER_A4 As Short = 9
    Private Const DM_PAPERSIZE As Integer = &H2
    Private Const DMDUP_SIMPLEX As Short = 1
    Private Const DMDUP_VERTICAL As Short = 2
    Private Const DMDUP_HORIZONTAL As Short = 3
    Private Const DMORIENT_PORTRAIT As Short = 1
    Private Const DMORIENT_LANDSCAPE As Short = 2

    ''' <summary>
    ''' Each coordinate is an Integer in the fixed-point form GDI uses for color endpoints; three of
    ''' these make the red, green and blue endpoints of a CIEXYZTRIPLE.
    ''' </summary>
    Public Structure CIEXYZ
        Dim ciexyzX As Integer
        Dim ciexyzY As Integer
        Dim ciexyzZ As Integer
    End Structure
    Structure CIEXYZTRIPLE
        Dim ciexyzRed As CIEXYZ
        Dim ciexyzGreen As CIEXYZ
        Dim ciexyBlue As CIEXYZ
    End Structure
    ''' <summary>
    ''' Filled by winsRGB and passed by reference to CreateColorSpace; only signature, version,
    ''' size, type and intent are set there.
    ''' </summary>
    Structure LOGCOLORSPACE
        Dim lcsSignature As Integer
        Dim lcsVersion As Integer
        Dim lcsSize As Integer
        Dim lcsCSType As Integer
        Dim lcsIntent As Integer
        Dim lcsEndPoints As CIEXYZTRIPLE
        Dim lcsGammaRed As Integer
        Dim lcsGammaGreen As Integer
        Dim lcsGammaBlue As Integer
        ''' <summary>
        ''' Upper bound 260 gives 261 bytes once Initialize runs; until then the array is Nothing.
        ''' </summary>
        <VBFixedArray(260)> Dim lcsFileName() As Byte

        Public Sub Initialize()
            ReDim lcsFileName(260)
        End Sub
    End Structure
    ''' <summary>
    ''' Receives a color profile header from GetColorProfileHeader; Initialize must run first so the
    ''' three fixed arrays exist, sized 3 Integers, 2 Integers and 44 bytes from their upper bounds.
    ''' </summary>
    Public Structure PPROFILEHEADER
        Dim phSize As Integer
        Dim phCMMType As Integer
        Dim phVersion As Integer
        Dim phClass As Integer
        Dim phDataColorSpace As Integer
        Dim phConnectionSpace As Integer
        <VBFixedArray(2)> Dim phDateTime() As Integer
        Dim phSignature As Integer
        Dim phPlatform As Integer
        Dim phProfileFlags As Integer
        Dim phManufacturer As Integer
        Dim phModel As Integer
        <VBFixedArray(1)> Dim phAttributes() As Integer
        Dim phRenderingIntent As Integer
        Dim phIlluminant As CIEXYZ
        Dim phCreator As Integer
        <VBFixedArray(43)> Dim phReserved() As Byte

        Public Sub Initialize()
            ReDim phDateTime(2)
            ReDim phAttributes(1)
            ReDim phReserved(43)
        End Sub
    End Structure

    ''' <summary>
    ''' Describes the profile to OpenColorProfile; with dwType set to PROFILE_FILENAME, pProfileData
    ''' carries a file name and cbDataSize its length in bytes.
    ''' </summary>
    Public Structure PPROFILE
        Dim dwType As Integer
        Dim pProfileData As String
        Dim cbDataSize As Integer
    End Structure
    'File Operation Declarations Required for extracting Reader
    '**************************** FROM SHSHELL.TXT ******************************************
    ' in shell32.dll
    Public Const SHFMT_ID_DEFAULT As Short = -1  ' all formatting KB 163508
    ''' <summary>
    ''' Folder identifiers passed as nFolder to SHGetFolderPath; getDefaultPath uses CSIDL_PERSONAL
    ''' and CSIDL_COMMON_APPDATA. Some share a value, e.g. CSIDL_ALTSTARTUP and
    ''' CSIDL_COMMON_ALTSTARTUP are both &amp;H1D, so they select the same folder.
    ''' </summary>
    Private Const CSIDL_ADMINTOOLS As Integer = &H30
    Private Const CSIDL_ALTSTARTUP As Integer = &H1D         ' All Users\Start Menu\Programs\Startup (All Platform)
    Private Const CSIDL_APPDATA As Integer = &H1A            'Apps can roam with this (Win2000, XP, 2003)
    Private Const CSIDL_BITBUCKET As Integer = &HA           ' "c:\windows\Recycle"
    Private Const CSIDL_COMMON_ADMINTOOLS As Integer = &H2F
    Private Const CSIDL_COMMON_ALTSTARTUP As Integer = &H1D  ' All Users\Start Menu\Programs\Startup (All Platform)
    Private Const CSIDL_COMMON_APPDATA As Integer = &H23     '(NT only)
    Private Const CSIDL_COMMON_DESKTOPDIRECTORY As Integer = &H19 '(NT only) All Users\Desktop\Start
    Private Const CSIDL_COMMON_DOCUMENTS As Integer = &H2E   'didn't see this in MSDN library
    Private Const CSIDL_COMMON_FAVORITES As Integer = &H1F
    Private Const CSIDL_COMMON_PROGRAMS As Integer = &H17    '(NT only)
    Private Const CSIDL_COMMON_STARTMENU As Integer = &H16   '(5.0)  All Users\Start Menu
    Private Const CSIDL_COMMON_STARTUP As Integer = &H18     '(NT only) All Users\Start Menu\Programs\Startup
    Private Const CSIDL_COMMON_TEMPLATES As Integer = &H2D   '(NT only)
    Private Const CSIDL_CONTROLS As Integer = &H3            ' Drop to represent "My Computer"
    Private Const CSIDL_COOKIES As Integer = &H21
    Private Const CSIDL_DESKTOP As Integer = &H0             ' Root of the namespace
    Private Const CSIDL_DESKTOPDIRECTORY As Integer = &H10   ' C:\Documents & Settings\Default\Start\Desktop
    Private Const CSIDL_DRIVES As Integer = &H11             ' Drop to represent "My Computer"
    Private Const CSIDL_FAVORITES As Integer = &H6           ' C:\Documents & Settings\Default\Start\Favorites
    Private Const CSIDL_FONTS As Integer = &H14              ' "c:\windows\Fonts" (All Platform)
    Private Const CSIDL_HISTORY As Integer = &H22            ' IE4 History management
    Private Const CSIDL_INTERNET As Integer = &H1            ' C:\Documents & Settings\Default\Start\Internet Explorer
    Private Const CSIDL_INTERNET_CACHE As Integer = &H20
    Private Const CSIDL_LOCAL_APPDATA As Integer = &H1C      'Apps can't roam with this
    Private Const CSIDL_MYPICTURES As Integer = &H27
    Private Const CSIDL_NETHOOD As Integer = &H13            ' C:\Documents & Settings\Default\Start\Nethood
    Private Const CSIDL_NETWORK As Integer = &H12            ' Drop to represent "Network Neighborhood"
    Private Const CSIDL_PERSONAL As Integer = &H5            ' C:\Documents & Settings\Default\Start\Documents
    Private Const CSIDL_PRINTERS As Integer = &H4            ' Drop to represent "My Computer"
    Private Const CSIDL_PRINTHOOD As Integer = &H1B          ' C:\Documents & Settings\Default\Start\Printhood
    Private Const CSIDL_PROFILE As Integer = &H28
    Private Const CSIDL_PROGRAM_FILES As Integer = &H26
    Private Const CSIDL_PROGRAM_FILES_COMMON As Integer = &H2B
    Private Const CSIDL_PROGRAM_FILES_COMMONX86 As Integer = &H2C
    Private Const CSIDL_PROGRAM_FILESX86 As Integer = &H2A
    Private Const CSIDL_PROGRAMS As Integer = &H2            ' C:\Documents & Settings\Default\Start\Programs
    Private Const CSIDL_RECENT As Integer = &H8              ' C:\Documents & Settings\Default\Start\Recent
    Private Const CSIDL_SENDTO As Integer = &H9              ' C:\Documents & Settings\Default\Start\SendTo
    Private Const CSIDL_STARTMENU As Integer = &HB           ' C:\Documents & Settings\Default\Start\Start Menu
    Private Const CSIDL_STARTUP As Integer = &H7             ' C:\Documents & Settings\Default\Start\Programs\Startup
    Private Const CSIDL_SYSTEM As Integer = &H25             ' GetSystemDirectory()
    Private Const CSIDL_SYSTEMX86 As Integer = &H29
    Private Const CSIDL_TEMPLATES As Integer = &H15
    Private Const CSIDL_WINDOWS As Integer = &H24            ' GetWindowsDirectory()

    Private Const CSIDL_FLAG_CREATE As Integer = &H8000       ' combine with CSIDL_ value to force folder creation in SHGetFolderPath()
    Private Const CSIDL_FLAG_DONT_VERIFY As Integer = &H4000 ' combine with CSIDL_ value to return an unverified folder path
    '*****************************************************************************************
    '**************************** FROM SHLOBJ.TXT ********************************************

    ' SHGetSpecialFolderLocation
    ' in WinXP shell32.dll
    ' *** CSIDI_ define to be  same as CSLID_ value
    '*****************************************************************************************
    '**************************** FROM INTERNET.TXT ******************************************
    ' in WinXP internet.dll
    Public Const INTERNET_SERVICE_URL As Short = 0
    Public Const INTERNET_SERVICE_FTP As Short = 1
    Public Const INTERNET_SERVICE_GOPHER As Short = 2
    Public Const INTERNET_SERVICE_HTTP As Short = 3
    '*****************************************************************************************
    '******************************FROM((((Winuser.h))))*************************
    ' ShowWindow() Commands
    Public Const SW_HIDE As Short = 0
    ''' <summary>
    ''' Show commands for ShowWindow and for the nShowCmd argument of RunShellExecute; SW_MAX equals
    ''' the highest command, SW_SHOWDEFAULT.
    ''' </summary>
    Public Const SW_SHOWNORMAL As Short = 1
    Public Const SW_NORMAL As Short = 1
    Public Const SW_SHOWMINIMIZED As Short = 2
    Public Const SW_SHOWMAXIMIZED As Short = 3
    Public Const SW_MAXIMIZE As Short = 3
    Public Const SW_SHOWNOACTIVATE As Short = 4
    Public Const SW_SHOW As Short = 5
    Public Const SW_MINIMIZE As Short = 6
    Public Const SW_SHOWMINNOACTIVE As Short = 7
    Public Const SW_SHOWNA As Short = 8
    Public Const SW_RESTORE As Short = 9
    Public Const SW_SHOWDEFAULT As Short = 10
    Public Const SW_MAX As Short = 10

    '******************************FROM((((Winuser.h))))*************************
    Public Const WS_OVERLAPPED As Short = &H0S
    ''' <summary>
    ''' Style bits combine with Or; WS_MINIMIZEBOX and WS_MAXIMIZEBOX carry the same values as
    ''' WS_GROUP and WS_TABSTOP, so a style value alone cannot tell those pairs apart.
    ''' </summary>
    Public Const WS_POPUP As Double = &H80000000L
    Public Const WS_CHILD As Integer = &H40000000
    Public Const WS_MINIMIZE As Integer = &H20000000
    Public Const WS_VISIBLE As Integer = &H10000000
    Public Const WS_DISABLED As Integer = &H8000000
    Public Const WS_CLIPSIBLINGS As Integer = &H4000000
    Public Const WS_CLIPCHILDREN As Integer = &H2000000
    Public Const WS_MAXIMIZE As Integer = &H1000000
    Public Const WS_CAPTION As Integer = &HC00000 ' WS_BORDER Or WS_DLGFRAME
    Public Const WS_BORDER As Integer = &H800000
    Public Const WS_DLGFRAME As Integer = &H400000
    Public Const WS_VSCROLL As Integer = &H200000
    Public Const WS_HSCROLL As Integer = &H100000
    Public Const WS_SYSMENU As Integer = &H80000
    Public Const WS_THICKFRAME As Integer = &H40000
    Public Const WS_GROUP As Integer = &H20000
    Public Const WS_TABSTOP As Integer = &H10000
    Public Const WS_MINIMIZEBOX As Integer = &H20000
    Public Const WS_MAXIMIZEBOX As Integer = &H10000

    'Stuff for screen capture
    Public Const WS_SIZEBOX As Integer = &H40000
    ''' <summary>
    ''' WS_TILED, WS_ICONIC and WS_SIZEBOX equal WS_OVERLAPPED, WS_MINIMIZE and WS_THICKFRAME. The
    ''' raster-operation codes that follow choose how source, pattern and destination pixels combine
    ''' in a block copy.
    ''' </summary>
    Public Const WS_TILED As Short = &H0S
    Public Const WS_ICONIC As Integer = &H20000000
    Public Const SRCCOPY As Integer = &HCC0020 ' (DWORD) dest = source
    Public Const SRCPAINT As Integer = &HEE0086 ' (DWORD) dest = source OR dest
    Public Const SRCAND As Integer = &H8800C6 ' (DWORD) dest = source AND dest
    Public Const SRCINVERT As Integer = &H660046 ' (DWORD) dest = source XOR dest
    Public Const SRCERASE As Integer = &H440328 ' (DWORD) dest = source AND (Not dest )
    Public Const NOTSRCCOPY As Integer = &H330008 ' (DWORD) dest = (Not source)
    Public Const NOTSRCERASE As Integer = &H1100A6 ' (DWORD) dest = (Not src) AND (Not dest)
    Public Const MERGECOPY As Integer = &HC000CA  ' (DWORD) dest = (source AND pattern)
    Public Const MERGEPAINT As Integer = &HBB0226 ' (DWORD) dest = (Not source) OR dest
    Public Const PATCOPY As Integer = &HF00021 ' (DWORD) dest = pattern
    Public Const PATPAINT As Integer = &HFB0A09  ' (DWORD) dest = DPSnoo
    Public Const PATINVERT As Integer = &H5A0049 ' (DWORD) dest = pattern XOR dest
    Public Const DSTINVERT As Integer = &H550009 ' (DWORD) dest = (Not dest)
    Public Const BLACKNESS As Short = &H42S  ' (DWORD) dest = BLACK
    Public Const WHITENESS As Integer = &HFF0062  ' (DWORD) dest = WHITE
    ''' <summary>
    ''' WM_APP (&amp;H8000) starts the message range applications may use privately; WM_APP_LOADCARD
    ''' sits 100 above it (32868 - 32768).
    ''' </summary>
    Public Const WM_APP As Integer = 32768
    Public Const WM_APP_LOADCARD As Integer = 32868

    ''' <summary>
    ''' GetCursorPos fills this in screen pixels, and ScreenToClient converts the same structure in
    ''' place to a window's client coordinates.
    ''' </summary>
    Private Structure POINTAPI
        Dim X As Integer
        Dim Y As Integer
    End Structure

    Private Declare Function GetCursorPos Lib "user32" (ByRef lpPoint As POINTAPI) As Integer
    Private Declare Function ScreenToClient Lib "user32" (ByVal hwnd As Integer, ByRef lpPoint As POINTAPI) As Integer
    Private Declare Function GetDesktopWindow Lib "user32" () As Integer
#Region " DLL Imports"

    ''' <summary>
    ''' All arguments are 32-bit Integers, so wParam and lParam can only carry values or addresses
    ''' that fit in 32 bits.
    ''' </summary>
    <DllImport("User32.dll", EntryPoint:="SendMessage")> _
    Public Function SendMessage(ByVal Handle As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    End Function
    ''' <summary>
    ''' ANSI version that writes the path into lpszPath, so the caller must pass a string already
    ''' sized, as getDefaultPath does with 260 spaces; zero means success.
    ''' </summary>
    Declare Function SHGetFolderPath Lib "shell32.dll" Alias "SHGetFolderPathA" (ByVal hwndOwner As Integer, ByVal nFolder As Integer, ByVal hToken As Integer, ByVal dwFlags As Integer, ByVal lpszPath As String) As Integer
    Declare Function ShowWindow Lib "user32" (ByVal hWind As Integer, ByVal nCommand As Integer) As Boolean
    Declare Function FindWindow Lib "user32" Alias "FindWindowA" (ByVal lpClassName As String, ByVal lpWindowName As String) As Integer
    ''' <summary>
    ''' Writes the owning process id into lpdwProcessId; comparing it with GetCurrentProcessId tells
    ''' whether a window found with FindWindow belongs to this process.
    ''' </summary>
    Declare Function GetWindowThreadProcessId Lib "user32" (ByVal hwnd As Integer, ByRef lpdwProcessId As Integer) As Integer
    Declare Function GetCurrentProcessId Lib "kernel32" () As Integer
    Declare Function SetForeGroundWindow Lib "user32" Alias "SetForegroundWindow" (ByVal hWnd As Integer) As Boolean
    ''' <summary>
    ''' Given the pseudo-handle from GetCurrentProcess, TerminateProcess ends this process at once,
    ''' skipping managed cleanup.
    ''' </summary>
    Declare Function TerminateProcess Lib "kernel32" (ByVal hProcess As Integer, ByVal uExitCode As Integer) As Integer
    Declare Function GetCurrentProcess Lib "kernel32" () As Integer
    Declare Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Integer)
    'Memory API calls among others.
    Declare Function HeapAlloc Lib "kernel32" (ByVal hHeap As Integer, ByVal dwFlags As Integer, ByVal dwBytes As Integer) As Integer
    ''' <summary>
    ''' HeapCreate returns a heap handle, HeapAlloc and HeapReAlloc return block addresses inside
    ''' it, and HeapDestroy releases every block at once, so no block may be used after its heap is
    ''' destroyed.
    ''' </summary>
    Declare Function HeapReAlloc Lib "kernel32" (ByVal hHeap As Integer, ByVal dwFlags As Integer, ByVal lpMem As Integer, ByVal dwBytes As Integer) As Integer
    Declare Function HeapFree Lib "kernel32" (ByVal hHeap As Integer, ByVal dwFlags As Integer, ByVal lpMem As Integer) As Integer
    Declare Function HeapCreate Lib "kernel32" (ByVal flOptions As Integer, ByVal dwInitialSize As Integer, ByVal dwMaximumSize As Integer) As Integer
    Declare Function HeapDestroy Lib "kernel32" (ByVal hHeap As Integer) As Integer
    ''' <summary>
    ''' Used by SetWallpaper with SPI_SETDESKWALLPAPER, where lpvParam carries the image path as an
    ''' ANSI string.
    ''' </summary>
    Private Declare Function SystemParametersInfo Lib "user32" Alias _
            "SystemParametersInfoA" (ByVal uAction As Integer, ByVal _
            uParam As UInt16, ByVal lpvParam As String, ByVal fuWinIni _
            As Integer) As Integer

    ''' <summary>
    ''' Opens the shell's format dialog for drive index idrive; SHFMT_ID_DEFAULT is the usual iID.
    ''' </summary>
    Declare Function SHFormatDrive Lib "shell32.dll" (ByVal hwnd As Integer, ByVal idrive As Short, ByVal iID As Short, ByVal iOptions As Short) As Integer

    ''' <summary>
    ''' SPIF_UPDATEINIFILE persists the change to the user profile and SPIF_SENDWININICHANGE
    ''' broadcasts it; SetWallpaper combines both, &amp;H1 Or &amp;H2 = &amp;H3.
    ''' </summary>
    Private Const SPI_SETDESKWALLPAPER As Short = 20
    Private Const SPIF_UPDATEINIFILE As Short = &H1S
    Private Const SPIF_SENDWININICHANGE As Short = &H2S

    '**************************************************************************
    '******************I think these came with MapiX***************************
    'Messaging API
    '**************************************************************************
    Declare Function GetLastError Lib "kernel32" () As Integer
    Declare Function DeleteObject Lib "gdi32" (ByVal hObject As Long) As Integer
    ''' <summary>
    ''' Milliseconds since system start returned as a signed Integer, so readings above 2147483647
    ''' appear negative.
    ''' </summary>
    Declare Function GetTickCount Lib "kernel32" () As Integer
    ''' <summary>
    ''' Counts per second of the counter read by QueryPerformanceCounter; elapsed seconds are the
    ''' difference of two counter readings divided by this, e.g. 3,000,000 counts at 10,000,000 per
    ''' second is 0.3 s.
    ''' </summary>
    Declare Function QueryPerformanceFrequency Lib "kernel32" (ByRef Frequency As Long) As Boolean

    Declare Function QueryPerformanceCounter Lib "kernel32" (ByRef Counter As Long) As Boolean
#End Region
    'Windows API declarations required for color profiles
    '***************************************************************************************************
    'from mnwingdi
    Public Const PROFILE_FILENAME As Short = 1
    ''' <summary>
    ''' PROFILE_FILENAME goes into PPROFILE.dwType and PROFILE_READ into the access argument of
    ''' OpenColorProfile.
    ''' </summary>
    Public Const PROFILE_READ As Short = 1
    ''' <summary>
    ''' Reads or sets the file name of the color profile attached to a device context; lpStr must be
    ''' preallocated when reading.
    ''' </summary>
    Declare Function GetICMProfile Lib "gdi32" Alias "GetICMProfileA" (ByVal hdc As Integer, ByVal dw As Integer, ByVal lpStr As String) As Integer
    Declare Function SetICMProfile Lib "gdi32" Alias "SetICMProfileA" (ByVal hdc As Integer, ByVal lpStr As String) As Integer
    Declare Function SetICMMode Lib "gdi32" (ByVal hdc As Integer, ByVal n As Integer) As Integer
    Declare Function GetColorDirectory Lib "mscms.dll" Alias "GetColorDirectoryA" (ByVal pcstr As String, ByVal pstr As String, ByRef pdword As Integer) As Integer
    ''' <summary>
    ''' Returns a profile handle or zero; the handle then goes to GetColorProfileHeader,
    ''' GetColorProfileElement and finally CloseColorProfile.
    ''' </summary>
    Declare Function OpenColorProfile Lib "mscms.dll" Alias "OpenColorProfileA" (ByRef TPPROFILE As PPROFILE, ByVal dword As Integer, ByVal p2 As Integer, ByVal p3 As Integer) As Integer
    Declare Function CloseColorProfile Lib "mscms.dll" (ByRef THPROFILE As Integer) As Integer
    Declare Function GetColorProfileFromHandle Lib "mscms.dll" (ByRef THPROFILE As Integer, ByVal pbyte As String, ByRef pdword As Integer) As Integer
    Declare Function GetColorProfileHeader Lib "mscms.dll" (ByRef THPROFILE As Integer, ByRef TPPROFILEHEADER As PPROFILEHEADER) As Integer
    Declare Function GetColorProfileElement Lib "mscms.dll" (ByRef THPROFILE As Integer, ByVal TTAGTYPE As Integer, ByVal dword As Integer, ByRef pdword As Integer, ByRef pstr As String, ByRef pbool As Integer) As Integer
    ''' <summary>
    ''' Returns a GDI color-space handle or zero; SetColorSpace selects such a handle into a device
    ''' context, and winsRGB is the caller here.
    ''' </summary>
    Declare Function CreateColorSpace Lib "gdi32" Alias "CreateColorSpaceA" (ByRef lplogcolorspace As LOGCOLORSPACE) As Integer
    Declare Function GetColorSpace Lib "gdi32" (ByVal hdc As Integer) As Integer
    Declare Function SetColorSpace Lib "gdi32" (ByVal hdc As Integer, ByVal hColor As Integer) As Integer
    ''' <summary>
    ''' Each string is marshalled as an ANSI LPStr; the result is greater than 32 on success and an
    ''' error code of 32 or less otherwise.
    ''' </summary>
    Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hwnd As Integer, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpOperation As String, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpFile As String, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpParameters As String, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer

    '*************************************************************************************************************
    'Windows API Call for time zone information
    Structure TIME_ZONE_INFORMATION
        ''' <summary>
        ''' Bias is in minutes such that UTC equals local time plus Bias, e.g. 300 for a zone five
        ''' hours behind UTC; StandardBias and DaylightBias add to it in each period.
        ''' </summary>
        Dim Bias As Integer
        ''' <summary>
        ''' Upper bound 63 gives 64 bytes after Initialize, the size of the native 32 wide-character
        ''' name; Initialize must run so the arrays exist before the structure is marshalled.
        ''' </summary>
        <VBFixedArray(63)> Dim StandardName() As Byte
        Dim StandardDate As SYSTEMTIME
        Dim StandardBias As Integer
        <VBFixedArray(63)> Dim DaylightName() As Byte
        Dim DaylightDate As SYSTEMTIME
        Dim DaylightBias As Integer

        Public Sub Initialize()
            ReDim StandardName(63)
            ReDim DaylightName(63)
        End Sub
    End Structure
    ''' <summary>
    ''' Fills the structure passed by reference and returns a code for the period, standard or
    ''' daylight, currently in force.
    ''' </summary>
    Declare Function GetTimeZoneInformation Lib "kernel32" (ByRef lpTimeZoneInformation As TIME_ZONE_INFORMATION) As Integer
    '************************************************************************************************************
    'Windows API Calls to receive file time data
    <StructLayout(LayoutKind.Sequential)> _
    Public Structure WIN32_FILE_ATTRIBUTE_DATA
        ''' <summary>
        ''' Filled by GetFileAttributesEx; the full size is nFileSizeHigh * 2^32 + nFileSizeLow,
        ''' e.g. high 1 and low 0 is 4,294,967,296 bytes, and since both are signed Integers a low
        ''' part above 2147483647 reads as negative and must be treated as unsigned.
        ''' </summary>
        Dim dwFileAttributes As Integer
        Dim ftCreationTime As FILETIME
        Dim ftLastAccessTime As FILETIME
        Dim ftLastWriteTime As FILETIME
        Dim nFileSizeHigh As Integer
        Dim nFileSizeLow As Integer
    End Structure

    ''' <summary>
    ''' fInfoLevelId 0 requests the standard data that matches WIN32_FILE_ATTRIBUTE_DATA; a nonzero
    ''' return means success.
    ''' </summary>
    Private Declare Function GetFileAttributesEx Lib "kernel32" Alias "GetFileAttributesExA" (ByVal lpFileName As String, _
    ByVal fInfoLevelId As Integer, ByRef wData As WIN32_FILE_ATTRIBUTE_DATA) As Integer

    ''' <summary>
    ''' A 64-bit count of 100-nanosecond intervals split into low and high 32-bit halves, as stored
    ''' in the file attribute data.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Public Structure FILETIME
        Dim dwLowDateTime As Integer
        Dim dwHighDateTime As Integer
    End Structure
    ''' <summary>
    ''' To show a file time in local terms, FileTimeToLocalFileTime runs first and
    ''' FileTimeToSystemTime then splits the local value into calendar fields.
    ''' </summary>
    Private Declare Function FileTimeToSystemTime Lib "kernel32" (ByRef lpFileTime As FILETIME, ByRef lpSystemTime As SYSTEMTIME) As Long
    Private Declare Function FileTimeToLocalFileTime Lib "kernel32" (ByRef lpFileTime As FILETIME, ByRef lpLocalFileTime As FILETIME) As Long

    ''' <summary>
    ''' Calendar fields as 16-bit values; wDayOfWeek counts from 0 for Sunday and wMonth from 1 for
    ''' January.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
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

    ''' <summary>
    ''' The desktop is the owner window, so any dialog ShellExecute shows is not tied to a program
    ''' form; the ByRef arguments are only read, and values above 32 mean success.
    ''' </summary>
    Public Function RunShellExecute(ByRef sTopic As String, ByRef sFile As String, ByRef sParams As String, ByRef sDirectory As String, ByRef nShowCmd As Integer) As Integer
        Try
            Return ShellExecute(GetDesktopWindow(), sTopic, sFile, sParams, sDirectory, nShowCmd)
        Catch ex As Exception
            DP.dpEx(ex, "Failed to execute file: " & sFile & " with: " & sParams, False)
            ' -1000 marks a managed exception, such as a failure to load the entry point, and lies
            ' outside the range ShellExecute itself returns.
            Return -1000
        End Try
    End Function

    ''' <summary>
    ''' Returns a handle to a new sRGB color space, or 0 after showing a message when GDI refuses
    ''' it; nothing here deletes the handle, so the caller owns it.
    ''' </summary>
    Public Function winsRGB() As Integer
        Dim lngReturnVal As Integer
        Dim lcs As New LOGCOLORSPACE
        lngReturnVal = 0
        lcs.lcsSignature = &H50534F43
        lcs.lcsVersion = &H400
        ' Len measures the structure as declared, so lcsSize matches the block handed to
        ' CreateColorSpace.
        lcs.lcsSize = Len(lcs)
        lcs.lcsIntent = 4
        lcs.lcsCSType = &H73524742
        lngReturnVal = CreateColorSpace(lcs)
        If lngReturnVal <> 0 Then
            winsRGB = lngReturnVal
        Else
            DevExpress.XtraEditors.XtraMessageBox.Show("Failed to create sRGB colorspace.")
        End If
    End Function

    ''' <summary>
    ''' Returns True only when the image loaded, was resampled, saved as a BMP and accepted by
    ''' SystemParametersInfo; every other path leaves the default False. The wait cursor is restored
    ''' on each exit.
    ''' </summary>
    Public Function SetWallpaper(Optional ByVal FileName As String = "") As Boolean
        Dim lngReturnVal As Integer
        Dim di As dpImaging.DisplayInfo
        Dim WS As New DigitalPro.dpWorkspace
        ' Any runtime error below jumps to SetWallPaperErr, which restores the cursor and reports
        ' a generic error.
        On Error GoTo SetWallPaperErr

        Cursor.Current = Cursors.WaitCursor

        ' Fixed file name in the preview directory, so each call writes the same path the desktop
        ' is then pointed at.
        Dim strFileName As String = System.IO.Path.Combine(DP.dpSettings_Renamed.sPreviewDir, "wallpaper.bmp")
        di = New dpImaging.DisplayInfo
        di.outputType = "Monitor"
        Dim imgWrk As New clImage
        imgWrk.Init(FileName, True)
        ' Loads the image into WS as a full-size monitor image; any nonzero result is treated as
        ' failure and ends the function with False.
        lngReturnVal = imgWrk.LoadFile(WS, 0, dpImaging.imageType.dp_image_full, di, False, False, Nothing, False)
        If lngReturnVal <> 0 Then
            DP.dpError("loading file for wallpaper")
            Cursor.Current = Cursors.Arrow
            Exit Function
        End If
        ' Resamples the workspace image to the primary screen's pixel size, e.g. 1920 by 1080,
        ' with bicubic interpolation, so the saved bitmap matches the desktop.
        WS.ApplyCommand(New Atalasoft.Imaging.ImageProcessing.ResampleCommand(New Size(Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height), Atalasoft.Imaging.ImageProcessing.ResampleMethod.BiCubic))
        lngReturnVal = 1
        ' Option Strict Off lets the Integer serve as the condition; any nonzero value counts as
        ' True.
        If lngReturnVal Then
            Dim bmpEnc As New Atalasoft.Imaging.Codec.BmpEncoder
            WS.Save(strFileName, bmpEnc)
            ' The save must finish first, because SystemParametersInfo reads the BMP from
            ' strFileName; a nonzero result means the wallpaper was accepted.
            lngReturnVal = SystemParametersInfo(SPI_SETDESKWALLPAPER, Convert.ToUInt16(0), strFileName, SPIF_SENDWININICHANGE Or SPIF_UPDATEINIFILE)
            If lngReturnVal Then
                SetWallpaper = True
            Else
                DP.dpError("Failed to set Wallpaper")
            End If
        Else
            DP.dpError("Setting Wallpaper")
        End If
        Cursor.Current = Cursors.Arrow
        Exit Function
SetWallPaperErr:
        Cursor.Current = Cursors.Arrow
        DP.dpError("Setting Wallpaper")
        Exit Function
    End Function

    ''' <summary>
    ''' My Documents and Application Data come from SHGetFolderPath, My Pictures is a fixed Photos
    ''' folder chosen before a setup dialog, and any other name returns an empty string because the
    ''' 260 spaces trim away. Any exception is logged and the working directory is returned instead.
    ''' </summary>
    Public Function getDefaultPath(ByVal sPathType As String) As String

        Dim lngReturnVal As Integer = -1
        Dim vPath As String
        ' SHGetFolderPath writes into this buffer, so it must already hold 260 characters, the
        ' classic maximum path length.
        vPath = Space(260)
        Try
            Select Case sPathType
                Case "My Documents"
                    winCode.SHGetFolderPath(0, CSIDL_PERSONAL, 0, 0, vPath)
                Case "Application Data"
                    winCode.SHGetFolderPath(0, winCode.CSIDL_COMMON_APPDATA, 0, 0, vPath)
                Case "My Pictures"
                    Try
                        ' On Unix the Photos folder sits under the personal folder, elsewhere it
                        ' is C:\Photos; the setup form then opens modally and the call waits for
                        ' it to close, with any error ignored.
                        vPath = If(Environment.OSVersion.Platform = PlatformID.Unix, System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "Photos"), "C:\Photos")
                        Dim frm As New frmSetup
                        frm.WindowState = FormWindowState.Normal
                        frm.ShowDialog()
                    Catch ex1 As Exception

                    End Try
            End Select

            'trim off any extra characters returned from SHGetFolderPath.
            Try
                vPath = Trim(vPath)
                ' Cuts at the first null left by the API, e.g. "C:\Docs" followed by Chr(0) and
                ' leftovers gives InStr 8, and Left keeps 7 characters; a null in position 1
                ' produces no cut.
                If InStr(vPath, Chr(0)) > 1 Then
                    vPath = Left$(vPath, InStr(vPath, Chr(0)) - 1)
                End If
            Catch ex1 As Exception

            End Try
            Select Case sPathType
                Case "Application Data"
                    ' Only Application Data gets the program's own subfolder appended; the other
                    ' names return the folder as found.
                    Return System.IO.Path.Combine(vPath, DP.SPLicense.AppName)
                Case Else
                    Return vPath
            End Select
        Catch ex As Exception
            DP.dpLog("Error Getting default path for: " & sPathType, ex.Message, True)
            Return DP.dpSettings_Renamed.sWorkingDir
        End Try
    End Function

    ''' <summary>
    ''' Drops one reference on the object's runtime callable wrapper and clears the caller's
    ''' variable; the remaining count returned by ReleaseComObject is not acted on, so other holders
    ''' of the same wrapper keep it alive.
    ''' </summary>
    Public Sub FreeCOM(ByRef comObject As Object)
        Dim lngReturnVal As Integer = 0
        Try
            Dim lRefCount As Integer = 1

            lRefCount = Runtime.InteropServices.Marshal.ReleaseComObject(comObject)
            ' Runs only if the release succeeded; when ReleaseComObject throws, for instance for
            ' an object that is not a COM wrapper, the caller's variable keeps its value and the
            ' exception is logged.
            comObject = Nothing

        Catch ex As Exception
            DP.dpEx(ex, "Error freeing Com object", False)
        End Try
    End Sub
End Module
End Namespace
