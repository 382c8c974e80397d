' Wraps a Win32 named shared-memory section so a string can be handed to anything that opens the
' same name. Open creates a 1024-byte section backed by the paging file and keeps its handle.
' WriteString maps a view, copies the string with a terminating null into it, and unmaps again.
' Close releases the handle. Calls must run Open, then any number of WriteString, then Close. The
' handle field is the only shared state, and zero in it means nothing is open.
Option Explicit On

Imports System.Runtime.InteropServices

Namespace DigitalPro.dpUtil
    Public Class MemoryMappedFile

#Region "Structure and declaration and definition const of API"

        ''' <summary>
        ''' Sequential layout lets the structure marshal field for field as the Win32
        ''' SECURITY_ATTRIBUTES. Only nLength is ever set, so the descriptor stays zero (default
        ''' security) and bInheritHandle stays 0 (the handle is not inherited by child processes).
        ''' </summary>
        <StructLayout(LayoutKind.Sequential)> _
        Private Structure SECURITY_ATTRIBUTES

            Public nLength As Integer

            Public lpSecurityDescriptor As IntPtr
            Public bInheritHandle As Integer

        End Structure

        ''' <summary>
        ''' Win32 values: a read/write page protection for the section, and full access for the view
        ''' mapped from it.
        ''' </summary>
        Private Const PAGE_READWRITE As Integer = 4
        Private Const FILE_MAP_ALL_ACCESS As Integer = &HF001F

        <DllImportAttribute("Kernel32", EntryPoint:="CloseHandle")> _
        Private Shared Function CloseHandle( _
            ByVal intPtrFileHandle As System.IntPtr) As Boolean

        End Function
        ''' <summary>
        ''' The ANSI entry point is bound, so lpname goes out as an ANSI string. The attributes are
        ''' passed ByRef so Windows receives a pointer to the structure.
        ''' </summary>
        <DllImportAttribute("Kernel32", EntryPoint:="CreateFileMappingA")> _
        Private Shared Function CreateFileMapping( _
            ByVal hFile As System.IntPtr, _
            ByRef lpFileMappigAttributes As SECURITY_ATTRIBUTES, _
            ByVal flProtect As Integer, _
            ByVal dwMaximumSizeHigh As Integer, _
            ByVal dwMaximumSizeLow As Integer, _
            ByVal lpname As String) As System.IntPtr

        End Function
        <DllImportAttribute("Kernel32", EntryPoint:="MapViewOfFile")> _
        Private Shared Function MapViewOfFile(ByVal hFileMappingObject As System.IntPtr, _
            ByVal dwDesiredAccess As Integer, _
            ByVal dwFileOffsetHigh As Integer, _
            ByVal dwFileOffsetLow As Integer, _
            ByVal dwNumberOfBytesToMap As Integer) As System.IntPtr
        End Function
        <DllImportAttribute("Kernel32", EntryPoint:="UnmapViewOfFile")> _
        Private Shared Function UnmapViewOfFile(ByVal lpBaseAddress As System.IntPtr) As Integer
        End Function
#End Region

        ' Private members

        Private intPtrFileHandle As IntPtr
        ' Public methods
        Public Sub Open(ByVal Filename As String)

            ' Open does nothing further when a handle is already held, so one instance owns at
            ' most one section at a time.
            Dim lpFileMappigAttributes As SECURITY_ATTRIBUTES

            If intPtrFileHandle.ToInt32() <> 0 Then
                MessageBox.Show("The object is already assigned " & _
                    "a file", "Error", MessageBoxButtons.OK, _
                     MessageBoxIcon.Error)
                Exit Sub
            End If

            lpFileMappigAttributes = New SECURITY_ATTRIBUTES()
            ' Windows reads nLength to know the structure's size, so it must equal the marshalled
            ' size.
            lpFileMappigAttributes.nLength = Marshal.SizeOf(GetType(SECURITY_ATTRIBUTES))

            ' A file handle of -1 (INVALID_HANDLE_VALUE) makes Windows back the section with the
            ' paging file, not a disk file. Filename is used only as the section's name, and the
            ' size is high 0, low 1024 bytes. If the call fails it returns zero, the field stays
            ' zero, and WriteString later reports there is no file.
            intPtrFileHandle = CreateFileMapping( _
                New System.IntPtr(-1), _
                lpFileMappigAttributes, _
                PAGE_READWRITE, _
                0, _
                1024, _
                Filename)

        End Sub

        Public Sub Close()
            ' Resetting the field to zero after closing lets Open be called again on the same
            ' instance.
            If intPtrFileHandle.ToInt32() <> 0 Then
                CloseHandle(intPtrFileHandle)
                intPtrFileHandle = New System.IntPtr(0)
            End If
        End Sub

        Public Sub WriteString(ByVal Value As String)

            Dim buffer As IntPtr
            Dim Bytes As Byte()
            Dim ByteCount As Integer

            buffer = New System.IntPtr(0)
            ByteCount = 0

            If intPtrFileHandle.ToInt32() = 0 Then
                MessageBox.Show("No file to write to", "Error", _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            ' A byte count of 0 maps the whole section, and offset 0 means every write starts at
            ' the first byte, overwriting the previous string.
            buffer = MapViewOfFile(intPtrFileHandle, _
                         FILE_MAP_ALL_ACCESS, 0, 0, 0)

            If intPtrFileHandle.ToInt32() = 0 Then
                MessageBox.Show("Cannot write to the file", _
                    "Error", MessageBoxButtons.OK, _
                    MessageBoxIcon.Error)
                Exit Sub
            End If

            ' The appended null marks the end for a reader that treats the section as a C string.
            ' Bytes use the system default ANSI code page, so "abc" becomes 97, 98, 99, 0.
            Bytes = Text.Encoding.Default.GetBytes(Value & vbNullChar)


            For ByteCount = 0 To Bytes.Length - 1

                Marshal.WriteByte(buffer, ByteCount, Bytes(ByteCount))

            Next

            ' Unmapping drops only this view. The written bytes stay in the section for as long as
            ' a handle to it remains open.
            UnmapViewOfFile(buffer)

        End Sub

    End Class
End Namespace
