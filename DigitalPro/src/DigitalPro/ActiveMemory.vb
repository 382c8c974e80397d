' Wraps the native am.dll library so an Active Memory card can be opened by drive letter and its
' text metadata read and written by key name. init opens the device, validates a key and keeps the
' native handle in ourState. ReadCard and WriteCard then use that handle, and Close releases it,
' so init must succeed first and Close should come last. ReadCard fills the Friend string fields
' from the card and WriteCard sends the non-empty ones back, so those fields are the state the two
' share. Any exception is passed to dpEx and turned into a False or empty result.
Imports System.Runtime.InteropServices

Namespace DigitalPro
Public Class ActiveMemory

    'Will allow to read/write to the memory.  If put on a non supervied camera
    'then needs the public data key and the vendor key
    Public Structure MemoryData
        Dim Copyright As String
    End Structure
    Friend Memory As MemoryData
    ''' <summary>
    ''' Holds the native handle from amOpenWithDriveletter. It is IntPtr.Zero after a failed open or
    ''' after Close, and Close relies on that value to skip a second amClose.
    ''' </summary>
    Private ourState As IntPtr
    Declare Auto Function amStatus Lib "am.dll" (ByVal am As System.IntPtr) As UInt32
    Declare Function amClose Lib "am.dll" (ByVal am As System.IntPtr) As System.IntPtr
    Declare Auto Function amDeviceCheck Lib "am.dll" (ByVal am As IntPtr) As Boolean
    Declare Auto Function amGetKeyCount Lib "am.dll" (ByVal am As IntPtr, ByVal ParentKey As String) As UInt32


    Public Enum amStatus_e
        kSTATUS_GOOD = 1
        kSTATUS_PENDING = 0
        kSTATUS_FAILURE = -1
    End Enum

    ''' <summary>
    ''' These are used as SizeConst in AM_IDENTIFY, so changing them changes that structure's
    ''' marshaled layout.
    ''' </summary>
    Const kMaxVolNameLength = 32
    Const kMaxDevNameLength = 16

    ''' <summary>
    ''' Device identification layout. Field order and the SizeConst values decide how it is
    ''' marshaled, so fields must not be reordered or resized casually.
    ''' </summary>
    Public Structure AM_IDENTIFY
        Dim page_code As Byte
        Dim page_length As UInt16
        Dim id_length As Byte
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=kMaxVolNameLength)> _
        Dim id_bytes() As Byte
        Dim version_text_length As Byte
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=kMaxVolNameLength)> _
        Dim version_text_bytes() As Byte
        Dim identify_length As UInt16
        Dim signature As UInt16
        Dim cylinders As UInt16
        Dim heads As UInt16
        Dim bytes_sector As UInt16
        Dim sectors_track As UInt16
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=20)> _
        Dim serial() As Byte
        Dim bufferSize As UInt16
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=4)> _
        Dim revision() As UInt16
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=20)> _
        Dim model() As UInt16
        Dim current_cylinders As UInt16
        Dim current_heads As UInt16
        Dim current_sectors_track As UInt16
        Dim current_sectors_capacity As UInt32
        Dim total_user_sectors As UInt32
        Dim fw_signature_0 As UInt16
        Dim fw_signature_1 As UInt16
        Dim features_low As UInt16
        Dim features_high As UInt16
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=18)> _
        Dim bdt() As Byte


        ''' <summary>
        ''' VB structures cannot declare a parameterless constructor, so this overload takes an
        ''' ignored argument. If it is not called, the array fields stay Nothing.
        ''' </summary>
        Public Sub New(ByVal Unused As Integer)
            id_bytes = New Byte(32) {}
            version_text_bytes = New Byte(32) {}
            serial = New Byte(20) {}
            revision = New UInt16(4) {}
            model = New UInt16(20) {}
            bdt = New Byte(18) {}
        End Sub

    End Structure

    <DllImport("am.dll")> _
    Public Shared Function amValidateVendorKey(ByVal am As IntPtr, ByVal VendorKey As String) As Integer
    End Function
    <DllImport("am.dll")> _
    Public Shared Function amReadDataForKey(ByVal am As IntPtr, ByVal ReadKey As String, ByRef dataBufferPtr As IntPtr) As Integer
    End Function
    <DllImport("am.dll")> _
    Public Shared Function amWriteDataForKey(ByVal am As IntPtr, ByVal WriteKey As String, ByVal WriteData As String, ByVal Length As Integer) As Boolean
    End Function
    Declare Function amOpenWithDriveletter Lib "am.dll" (ByVal DriveLetter As Byte) As IntPtr
    Declare Sub amGetErrorMessage Lib "am.dll" (ByVal am As IntPtr, ByRef destBuffer As Byte(), ByVal bufSize As Integer)

    Public kPublicTestKey() As Byte = New Byte(15) {&H0, &H0, &H0, &H0, _
                            &H0, &H0, &H0, &H0, _
                            &H0, &H0, &H0, &H0, _
                            &H0, &H0, &H0, &H0}

    Public kPublicDataKey() As Byte = New Byte(0) {&H0}

    Public sPublicTestKey As String = "YOUR_PUBLIC_TEST_KEY"
    Public sPublicDataKey As String = "YOUR_PUBLIC_DATA_KEY"
    Public sPrivateDataKey As String = "YOUR_PRIVATE_DATA_KEY"

    Const kValueKeyLength = 58
    Const kVendorKeyLength = 16


    ''' <summary>
    ''' Key record made of a length byte followed by keyValue, which is marshaled with a fixed size
    ''' of kValueKeyLength + 1 = 59.
    ''' </summary>
    Public Structure AM_KEY_t
        Dim keyLength As Byte
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=kValueKeyLength + 1)> _
        Dim keyValue As Byte()
    End Structure

    ''' <summary>
    ''' Opens the device for the drive and validates sPublicDataKey on it. Returns True only when
    ''' both succeed, which leaves ourState open for ReadCard and WriteCard. If the open or the
    ''' validation fails, ourState ends at IntPtr.Zero.
    ''' </summary>
    Function init(ByVal DriveLetter As String) As Boolean
        Dim i As Integer
        Dim b As Byte
        Dim c As IntPtr

        'now try and open the device at the drive letter
        If DriveLetter = "" Then
            init = False
            Exit Function
        Else
            Try
                ' Only the first character's code is passed, so "E" and "E:\" both give 69.
                b = Asc(DriveLetter)
                ourState = amOpenWithDriveletter(b)

                If ourState.Equals(IntPtr.Zero) Then
                    init = False
                    Exit Function
                End If
                c = Marshal.StringToHGlobalAnsi(sPrivateDataKey)
                Marshal.FreeHGlobal(c)

                ' The Integer result is tested as a Boolean, so any nonzero value counts as a
                ' valid key.
                i = amValidateVendorKey(ourState, sPublicDataKey)
                If i Then
                    init = True
                    Exit Function
                End If
                ' Validation failed, so the opened device is released before returning False.
                Me.Close()
                init = False
                Exit Function
            Catch ex As Exception
                dpEx(ex, "Failed to open drive: " & DriveLetter & " for Active Memory access", False)
                Me.Close()
                init = False
            End Try
        End If
    End Function

#Region "Values"


    ''' <summary>
    ''' Key names passed to the native read and write calls. Only the seven backed by a Friend field
    ''' below are used by ReadCard and WriteCard.
    ''' </summary>
    Const AM_COPYRIGHT_KEY = "Copyright"
    Const AM_CREDIT_KEY = "Credit"
    Const AM_CAPTION_KEY = "Caption"
    Const AM_OBJECT_NAME_KEY = "Object_Name"
    Const AM_CATEGORY_KEY = "Category"
    Const AM_PRIORITY_KEY = "Priority"
    Const AM_BYLINE_KEY = "ByLine"
    Const AM_BYTITLE_KEY = "ByTitle"
    Const AM_CAPTION_WRITER_KEY = "Caption_Writer"
    Const AM_CITY_KEY = "City"
    Const AM_STATE_KEY = "State"
    Const AM_COUNTRY0_KEY = "Country0"
    Const AM_COUNTRY1_KEY = "Country1"
    Const AM_HEADLINE_KEY = "Headline"
    Const AM_REFERENCE_KEY = "Reference"
    Const AM_INSTRUCTIONS_KEY = "Instructions"
    Const AM_SOURCE_KEY = "Source"

    ''' <summary>
    ''' Shared by ReadCard, which fills them from the card, and WriteCard, which writes the
    ''' non-empty ones back.
    ''' </summary>
    Friend Caption As String = ""
    Friend Copyright As String = ""
    Friend Credit As String = ""
    Friend City As String = ""
    Friend State As String = ""
    Friend Country0 As String = ""
    Friend Country1 As String = ""
#End Region

    Function ReadCard() As String
        'names of the values read from the Active Memory card
        Dim s As String = ""
        Dim dataBufferPtr As IntPtr = IntPtr.Zero
        Dim retval As Integer

        Try
            ' A positive return means data was found, and dataBufferPtr is read as a
            ' null-terminated ANSI string. The same pointer variable is reused for every key.
            retval = amReadDataForKey(ourState, AM_COPYRIGHT_KEY, dataBufferPtr)
            If retval > 0 Then
                Copyright = Marshal.PtrToStringAnsi(dataBufferPtr) 'keep last value
                s &= AM_COPYRIGHT_KEY & ", "
            End If
            retval = amReadDataForKey(ourState, AM_CREDIT_KEY, dataBufferPtr)
            If retval > 0 Then
                Credit = Marshal.PtrToStringAnsi(dataBufferPtr) 'keep last value
                s &= AM_CREDIT_KEY & ", "
            End If
            retval = amReadDataForKey(ourState, AM_CAPTION_KEY, dataBufferPtr)
            If retval > 0 Then
                Caption = Marshal.PtrToStringAnsi(dataBufferPtr) 'keep last value
                s &= AM_CAPTION_KEY & ", "
            End If
            retval = amReadDataForKey(ourState, AM_CITY_KEY, dataBufferPtr)
            If retval > 0 Then
                City = Marshal.PtrToStringAnsi(dataBufferPtr) 'keep last value
                s &= AM_CITY_KEY & ", "
            End If
            retval = amReadDataForKey(ourState, AM_STATE_KEY, dataBufferPtr)
            If retval > 0 Then
                State = Marshal.PtrToStringAnsi(dataBufferPtr) 'keep last value
                s &= AM_STATE_KEY & ", "
            End If
            retval = amReadDataForKey(ourState, AM_COUNTRY0_KEY, dataBufferPtr)
            If retval > 0 Then
                Country0 = Marshal.PtrToStringAnsi(dataBufferPtr) 'keep last value
                s &= AM_COUNTRY0_KEY & ", "
            End If
            retval = amReadDataForKey(ourState, AM_COUNTRY1_KEY, dataBufferPtr)
            If retval > 0 Then
                Country1 = Marshal.PtrToStringAnsi(dataBufferPtr) 'keep last value
                s &= AM_COUNTRY1_KEY & ". "
            End If

            ReadCard = s
        Catch ex As Exception
            dpEx(ex, "Failed to read info from card", False)
            ReadCard = ""
        End Try

    End Function

    ''' <summary>
    ''' Writes each of the seven fields that is non-empty under its key. Returns True if at least
    ''' one write reported success. Empty fields are skipped, so clearing a field never clears the
    ''' card's value. The length passed is the string's character count.
    ''' </summary>
    Function WriteCard() As Boolean
        Dim b As Boolean = False
        Dim dataBufferPtr As IntPtr = IntPtr.Zero


        Try
            If Copyright.Length > 0 Then _
            If amWriteDataForKey(ourState, AM_COPYRIGHT_KEY, Copyright, Copyright.Length) Then _
            b = True

            If Credit.Length > 0 Then _
            If amWriteDataForKey(ourState, AM_CREDIT_KEY, Credit, Credit.Length) Then _
            b = True

            If Caption.Length > 0 Then _
            If amWriteDataForKey(ourState, AM_CAPTION_KEY, Caption, Caption.Length) Then _
            b = True

            If City.Length > 0 Then _
            If amWriteDataForKey(ourState, AM_CITY_KEY, City, City.Length) Then _
            b = True

            If State.Length > 0 Then _
            If amWriteDataForKey(ourState, AM_STATE_KEY, State, State.Length) Then _
            b = True

            If Country0.Length > 0 Then _
            If amWriteDataForKey(ourState, AM_COUNTRY0_KEY, Country0, Country0.Length) Then _
            b = True

            If Country1.Length > 0 Then _
            If amWriteDataForKey(ourState, AM_COUNTRY1_KEY, Country1, Country1.Length) Then _
            b = True

            WriteCard = b
        Catch ex As Exception
            dpEx(ex, "Failed to writ info to card", False)
            WriteCard = False
        End Try

    End Function

    ''' <summary>
    ''' Can be called repeatedly: the handle is zeroed after amClose, so later calls skip the native
    ''' close and still return True.
    ''' </summary>
    Function Close() As Boolean
        Try
            If Not ourState.Equals(IntPtr.Zero) Then
                amClose(ourState)
                ourState = IntPtr.Zero
            End If
            Close = True
        Catch ex As Exception
            dpEx(ex, "Unable to close Active Memory", False)
            Close = False
        End Try

    End Function

End Class
End Namespace
