' Declares Win32 drive functions, IOCTL codes and structures, plus helpers that turn drive data
' into text. Callers list drives with GetLogicalDriveStrings and classify each one by comparing
' GetDriveType's result with the DRIVE_ constants. A DISK_GEOMETRY's MediaType can be turned into
' a description with GetMediaType. The API calls use the ANSI entry points, so string arguments
' are passed as single-byte text and output buffers must be sized before the call.
Namespace DigitalPro
Module device

   ''' <summary>
   ''' Matches the Win32 DISK_GEOMETRY layout filled by IOCTL_DISK_GET_DRIVE_GEOMETRY, so field
   ''' order and sizes must not change. Capacity is the product of the four size fields, e.g. 80 * 2
   ''' * 18 * 512 = 1,474,560 bytes for a 1.44MB floppy.
   ''' </summary>
   Structure DISK_GEOMETRY
       Dim Cylinders As Int64
       Dim MediaType As Int32
       Dim TracksPerCylinder As Int32
       Dim SectorsPerTrack As Int32
       Dim BytesPerSector As Int32
   End Structure
   ''' <summary>
   ''' Input for IOCTL_STORAGE_MEDIA_REMOVAL, where a nonzero byte locks the media in the drive and
   ''' zero unlocks it.
   ''' </summary>
   Structure PREVENT_MEDIA_REMOVAL
       Dim PreventMediaRemoval As Byte
   End Structure


    ''' <summary>
    ''' Fills lpBuffer with each drive root, such as "C:\", separated by nulls and ending with an
    ''' extra null. It returns the characters written without the final null, or the size needed
    ''' when nBufferLength is too small.
    ''' </summary>
    Public Declare Function GetLogicalDriveStrings Lib "kernel32" Alias "GetLogicalDriveStringsA" (ByVal nBufferLength As Int32, ByVal lpBuffer As String) As Int32
    Public Declare Function GetDriveType Lib "kernel32" Alias "GetDriveTypeA" (ByVal lpRootPathName As String) As Int32
    Public Declare Function CloseHandle Lib "kernel32" (ByVal hObject As Int32) As Int32
    ''' <summary>
    ''' lpstrReturnString must already hold at least uReturnLength characters, because the reply is
    ''' written into that buffer.
    ''' </summary>
    Public Declare Function mciSendString Lib "winmm.dll" Alias "mciSendStringA"  (ByVal lpstrCommand As String, ByVal lpstrReturnString As String, ByVal uReturnLength As Int32, ByVal hwndCallback As Int32) As Int32

    ''' <summary>
    ''' These are GetDriveType results; they are Int16 but compare directly with its Int32 return
    ''' value.
    ''' </summary>
    Public Const DRIVE_REMOVABLE As Int16 = 2
    Public Const DRIVE_FIXED As Int16 = 3
    Public Const DRIVE_REMOTE As Int16 = 4
    Public Const DRIVE_CDROM As Int16 = 5
    Public Const DRIVE_RAMDISK As Int16 = 6
    Public Const INVALID_HANDLE_VALUE As Int32 = -1
    ''' <summary>
    ''' The literal is the negative Int32 -2147483648, which has the same bits as the unsigned Win32
    ''' flag.
    ''' </summary>
    Public Const GENERIC_READ As Int32 = &H80000000
    Public Const FILE_SHARE_READ As Int32 = &H1
    Public Const FILE_SHARE_WRITE As Int32 = &H2
    Public Const FILE_ANY_ACCESS As Int32 = 0
    Public Const FILE_READ_ACCESS As Int32 = &H1
    Public Const FILE_WRITE_ACCESS As Int32 = &H2
    Public Const OPEN_EXISTING As Int32 = &H3
    Public Const IOCTL_STORAGE_MEDIA_REMOVAL As Int32 = &H2D4804  'CTL_CODE(FILE_DEVICE_MASS_STORAGE, 0x0201, METHOD_BUFFERED, FILE_READ_ACCESS | FILE_WRITE_ACCESS) ' 
    Public Const IOCTL_STORAGE_EJECT_MEDIA As Int32 = &H2D4808 ' CTL_CODE(FILE_DEVICE_MASS_STORAGE, 0x0202, METHOD_BUFFERED, FILE_READ_ACCESS | FILE_WRITE_ACCESS) 
    Public Const IOCTL_STORAGE_LOAD_MEDIA As Int32 = &H2D480C  '  CTL_CODE(FILE_DEVICE_MASS_STORAGE, 0x0203, METHOD_BUFFERED, FILE_READ_ACCESS | FILE_WRITE_ACCESS) 
    Public Const IOCTL_STORAGE_CHECK_VERIFY As Int32 = &H2D4800  'CTL_CODE(FILE_DEVICE_MASS_STORAGE, 0x0200, METHOD_BUFFERED, FILE_READ_ACCESS) 
    Public Const MAX_PATH As Int32 = 260
    Public Const FORMAT_MESSAGE_FROM_SYSTEM As Int32 = &H1000
    Public Const FORMAT_MESSAGE_IGNORE_INSERTS As Int32 = &H200
    Public Const ERROR_FILE_NOT_FOUND As Int32 = 2
    Public Const IOCTL_DISK_GET_DRIVE_GEOMETRY As Int32 = &H70000 ' CTL_CODE(FILE_DEVICE_DISK, 0 , METHOD_BUFFERED, FILE_ANY_ACCESS)
    Public Const unknown As Int32 = 0
    ''' <summary>
    ''' Codes 0 to 12 follow the Win32 MEDIA_TYPE numbering used in DISK_GEOMETRY.MediaType, and
    ''' they are the cases GetMediaType checks.
    ''' </summary>
    Public Const F5_1Pt2_512 As Int32 = 1
    Public Const F3_1Pt44_512 As Int32 = 2
    Public Const F3_2Pt88_512 As Int32 = 3
    Public Const F3_20Pt8_512 As Int32 = 4
    Public Const F3_720_512 As Int32 = 5
    Public Const F5_360_512 As Int32 = 6
    Public Const F5_320_512 As Int32 = 7
    Public Const F5_320_1024 As Int32 = 8
    Public Const F5_180_512 As Int32 = 9
    Public Const F5_160_512 As Int32 = 10
    Public Const Removable As Int32 = 11
    Public Const FixedMedia As Int32 = 12


    ''' <summary>
    ''' Trims spaces, then removes one trailing backslash, so " C:\ " becomes "C:".
    ''' </summary>
    Private Function UnQualifyPath(ByVal sPath As String) As String
        sPath = Trim(sPath)
        If Right(sPath, 1) = "\" Then
            UnQualifyPath = Left(sPath, Len(sPath) - 1)
        Else
            UnQualifyPath = sPath
        End If
    End Function

    ''' <summary>
    ''' MediaType is only read, even though it is passed ByRef. Any code outside 0 to 12 gives
    ''' "Unknown", which is different from the "Format unknown" text for code 0.
    ''' </summary>
    Public Function GetMediaType(ByRef MediaType As Int32) As String
        Select Case MediaType
            Case unknown
                GetMediaType = "Format unknown"
            Case F5_1Pt2_512
                GetMediaType = "5.25, 1.2MB, 512 bytes/sector"
            Case F3_1Pt44_512
                GetMediaType = "3.5, 1.44MB, 512 bytes/sector"
            Case F3_2Pt88_512
                GetMediaType = "3.5, 2.88MB, 512 bytes/sector"
            Case F3_20Pt8_512
                GetMediaType = "3.5, 20.8MB, 512 bytes/sector"
            Case F3_720_512
                GetMediaType = "3.5, 720KB, 512 bytes/sector"
            Case F5_360_512
                GetMediaType = "5.25, 360KB, 512 bytes/sector"
            Case F5_320_512
                GetMediaType = "5.25, 320KB, 512 bytes/sector"
            Case F5_320_1024
                GetMediaType = "5.25, 320KB, 1024 bytes/sector"
            Case F5_180_512
                GetMediaType = "5.25, 180KB, 512 bytes/sector"
            Case F5_160_512
                GetMediaType = "5.25, 160KB, 512 bytes/sector"
            Case Removable
                GetMediaType = "Removable media other than floppy"
            Case FixedMedia
                GetMediaType = "Fixed hard disk"
            Case Else
                GetMediaType = "Unknown"
        End Select
    End Function

    Public Function GetSystemMessage(ByRef msgID As Int32) As String
        Dim lpMsgBuf As Int32
        Dim sRet As String
        Dim sMsg As String = Space(256)
        If lpMsgBuf Then sRet = Left(sMsg, lpMsgBuf) _
        Else sRet = "unknown error"
        GetSystemMessage = sRet
    End Function


End Module
End Namespace
