
Namespace DigitalPro.dpUtil
''' <summary>
''' Hands a set of images (or other files, such as a submission zip) to the desktop's mail program
''' as attachments of a new message.
''' </summary>
Friend Class ImageMailer

    Private m_Files As New ArrayList

    ''' <summary>
    ''' tFiles holds clImage objects, file paths, or FileInfo objects; files that no longer exist are
    ''' left out.
    ''' </summary>
    Friend Sub New(ByVal tFiles As SortedList)
        If tFiles Is Nothing Then Exit Sub
        For Each oItem As Object In tFiles.Values
            Dim sPath As String = ""
            If TypeOf oItem Is clImage Then
                sPath = DirectCast(oItem, clImage).sFullPath
            ElseIf TypeOf oItem Is System.IO.FileInfo Then
                sPath = DirectCast(oItem, System.IO.FileInfo).FullName
            ElseIf TypeOf oItem Is String Then
                sPath = CStr(oItem)
            End If
            If sPath <> "" AndAlso System.IO.File.Exists(sPath) AndAlso Not m_Files.Contains(sPath) Then m_Files.Add(sPath)
        Next
    End Sub

    ''' <summary>
    ''' The files that will be attached.
    ''' </summary>
    Friend ReadOnly Property Files() As ArrayList
        Get
            Return m_Files
        End Get
    End Property

    ''' <summary>
    ''' Opens a new message in the mail program with the files attached. On Windows and Unix
    ''' desktops this goes through the desktop's mail opener (xdg-email on Unix). Returns True when
    ''' the mail program was started; otherwise the user is told and False is returned.
    ''' </summary>
    Friend Function MailImages() As Boolean
        If m_Files.Count = 0 Then
            DevExpress.XtraEditors.XtraMessageBox.Show("Please select the images to mail first.", DP.SPLicense.AppName)
            Return False
        End If

        Dim sSubject As String
        If m_Files.Count = 1 Then
            sSubject = System.IO.Path.GetFileName(CStr(m_Files(0)))
        Else
            sSubject = m_Files.Count.ToString & " images"
        End If
        If Not DP.SPLicense.UserName Is Nothing AndAlso DP.SPLicense.UserName <> "" Then sSubject = sSubject & " from " & DP.SPLicense.UserName

        Dim sWhy As String = ""
        If Environment.OSVersion.Platform = PlatformID.Unix OrElse Environment.OSVersion.Platform = PlatformID.MacOSX Then
            If MailWithXdgEmail(sSubject, sWhy) Then Return True
        Else
            If MailWithMapi(sSubject, sWhy) Then Return True
        End If

        DP.dpLog("Unable to open the mail program: ", sWhy, True)
        DevExpress.XtraEditors.XtraMessageBox.Show("Unable to open your mail program (" & sWhy & "). Please attach these files to a message yourself:" & vbCrLf & String.Join(vbCrLf, CType(m_Files.ToArray(GetType(String)), String())), DP.SPLicense.AppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Return False
    End Function

    ''' <summary>
    ''' xdg-email composes a message in the user's mail program with --attach for each file.
    ''' </summary>
    Private Function MailWithXdgEmail(ByVal sSubject As String, ByRef sWhy As String) As Boolean
        Try
            Dim args As New System.Text.StringBuilder
            args.Append("--subject ").Append(Quote(sSubject))
            For Each sFile As String In m_Files
                args.Append(" --attach ").Append(Quote(sFile))
            Next
            Dim psi As New ProcessStartInfo("xdg-email", args.ToString)
            psi.UseShellExecute = False
            Dim p As Process = Process.Start(psi)
            If p Is Nothing Then
                sWhy = "xdg-email did not start"
                Return False
            End If
            ' xdg-email hands over and ends; a quick non-zero exit means no mail program took it.
            If p.WaitForExit(5000) AndAlso p.ExitCode <> 0 Then
                sWhy = "xdg-email ended with code " & p.ExitCode.ToString
                Return False
            End If
            Return True
        Catch ex As Exception
            sWhy = "xdg-email: " & ex.Message
            Return False
        End Try
    End Function

    Private Structure MapiFileDesc
        Public ulReserved As Integer
        Public flFlags As Integer
        Public nPosition As Integer
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> Public lpszPathName As String
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> Public lpszFileName As String
        Public lpFileType As IntPtr
    End Structure

    Private Structure MapiMessage
        Public ulReserved As Integer
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> Public lpszSubject As String
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> Public lpszNoteText As String
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> Public lpszMessageType As String
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> Public lpszDateReceived As String
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> Public lpszConversationID As String
        Public flFlags As Integer
        Public lpOriginator As IntPtr
        Public nRecipCount As Integer
        Public lpRecips As IntPtr
        Public nFileCount As Integer
        Public lpFiles As IntPtr
    End Structure

    Private Declare Ansi Function MAPISendMail Lib "mapi32.dll" (ByVal lhSession As IntPtr, ByVal ulUIParam As IntPtr, ByRef lpMessage As MapiMessage, ByVal flFlags As Integer, ByVal ulReserved As Integer) As Integer

    Private Const MAPI_LOGON_UI As Integer = &H1
    Private Const MAPI_DIALOG As Integer = &H8
    Private Const MAPI_USER_ABORT As Integer = 1

    ''' <summary>
    ''' On Windows the default mail program takes the message through Simple MAPI.
    ''' </summary>
    Private Function MailWithMapi(ByVal sSubject As String, ByRef sWhy As String) As Boolean
        Dim iSize As Integer = System.Runtime.InteropServices.Marshal.SizeOf(GetType(MapiFileDesc))
        Dim pFiles As IntPtr = System.Runtime.InteropServices.Marshal.AllocHGlobal(iSize * m_Files.Count)
        Dim iWritten As Integer = 0
        Try
            For i As Integer = 0 To m_Files.Count - 1
                Dim fd As New MapiFileDesc
                fd.nPosition = -1
                fd.lpszPathName = CStr(m_Files(i))
                fd.lpszFileName = System.IO.Path.GetFileName(CStr(m_Files(i)))
                System.Runtime.InteropServices.Marshal.StructureToPtr(fd, New IntPtr(pFiles.ToInt64 + i * iSize), False)
                iWritten = i + 1
            Next
            Dim msg As New MapiMessage
            msg.lpszSubject = sSubject
            msg.lpszNoteText = ""
            msg.nFileCount = m_Files.Count
            msg.lpFiles = pFiles
            Dim iResult As Integer = MAPISendMail(IntPtr.Zero, IntPtr.Zero, msg, MAPI_LOGON_UI Or MAPI_DIALOG, 0)
            If iResult = 0 OrElse iResult = MAPI_USER_ABORT Then Return True
            sWhy = "MAPI error " & iResult.ToString
            Return False
        Catch ex As Exception
            sWhy = ex.Message
            Return False
        Finally
            For i As Integer = 0 To iWritten - 1
                System.Runtime.InteropServices.Marshal.DestroyStructure(New IntPtr(pFiles.ToInt64 + i * iSize), GetType(MapiFileDesc))
            Next
            System.Runtime.InteropServices.Marshal.FreeHGlobal(pFiles)
        End Try
    End Function

    Private Shared Function Quote(ByVal s As String) As String
        Return """" & s.Replace("""", "\""") & """"
    End Function

End Class
End Namespace
