
Namespace DigitalPro.dpUtil
''' <summary>
''' Contact with the DigitalPro home server: the update check.
''' </summary>
Friend Class Web

    ''' <summary>
    ''' The page that announces the current version; also the update site offered to the user.
    ''' </summary>
    Private Const UPDATE_URL As String = "http://www.updates.example/dp4/update.htm"
    ''' <summary>
    ''' A missing server must not hold up start-up for long.
    ''' </summary>
    Private Const TIMEOUT_MS As Integer = 5000

    ''' <summary>
    ''' Contacts the home server. With bCheckVersion the version it announces is compared with this
    ''' one, and when it is newer bReportOnly is cleared so the caller can offer the update site.
    ''' Returns the text to show the user. When the server can't be reached, that is what the text
    ''' says, and bReportOnly is left as it was.
    ''' </summary>
    Shared Function PingHome(ByRef bReportOnly As Boolean, ByVal bCheckVersion As Boolean) As String
        ' The request runs on its own thread so that a name lookup that hangs can't hold the
        ' caller (start-up runs this on the UI thread) much longer than the timeout.
        Dim fetch As New PageFetch
        Dim worker As New System.Threading.Thread(AddressOf fetch.Run)
        worker.IsBackground = True
        worker.Start()
        If Not worker.Join(TIMEOUT_MS + 1000) Then fetch.ErrorText = "no answer within " & ((TIMEOUT_MS + 1000) \ 1000).ToString & " seconds"
        Dim sPage As String = fetch.Page
        If sPage Is Nothing Then
            Dim sWhy As String = fetch.ErrorText
            If sWhy Is Nothing Then sWhy = "no answer"
            DP.dpLog("Unable to reach the update server: ", sWhy, True)
            Return "Unable to reach the " & DP.SPLicense.AppName & " update server (" & sWhy & "). Please check for updates later."
        End If

        If Not bCheckVersion Then Return "Contacted the " & DP.SPLicense.AppName & " update server."

        Dim sAvailable As String = FindVersion(sPage)
        If sAvailable = "" Then
            Return "The " & DP.SPLicense.AppName & " update server did not say which version is current."
        End If
        If CompareVersions(sAvailable, DP.dpVersionNumber) > 0 Then
            bReportOnly = False
            Return "Version " & sAvailable & " of " & DP.SPLicense.AppName & " is available; you have version " & DP.dpVersionNumber
        End If
        Return "You have the current version of " & DP.SPLicense.AppName & " (" & DP.dpVersionNumber & ")."
    End Function

    ''' <summary>
    ''' Reads the update page. Page stays Nothing, and ErrorText says why, when that fails.
    ''' </summary>
    Private Class PageFetch
        Public Page As String
        Public ErrorText As String

        Public Sub Run()
            Try
                Dim request As System.Net.HttpWebRequest = CType(System.Net.WebRequest.Create(UPDATE_URL), System.Net.HttpWebRequest)
                request.Timeout = TIMEOUT_MS
                request.ReadWriteTimeout = TIMEOUT_MS
                request.UserAgent = DP.SPLicense.AppName & "/" & DP.dpVersionNumber
                Using response As System.Net.WebResponse = request.GetResponse()
                    Using reader As New System.IO.StreamReader(response.GetResponseStream())
                        Page = reader.ReadToEnd()
                    End Using
                End Using
            Catch ex As Exception
                ErrorText = ex.Message
            End Try
        End Sub
    End Class

    ''' <summary>
    ''' The first "version x.y" in the page, or an empty string.
    ''' </summary>
    Private Shared Function FindVersion(ByVal sPage As String) As String
        Dim m As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(sPage, "version\s*([0-9]+(\.[0-9]+)+)", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        If m.Success Then Return m.Groups(1).Value
        Return ""
    End Function

    ''' <summary>
    ''' Compares dotted version numbers part by part: positive when a is newer than b.
    ''' </summary>
    Private Shared Function CompareVersions(ByVal a As String, ByVal b As String) As Integer
        Dim pa() As String = a.Split("."c)
        Dim pb() As String = b.Split("."c)
        For i As Integer = 0 To Math.Max(pa.Length, pb.Length) - 1
            Dim va As Integer = 0
            Dim vb As Integer = 0
            If i < pa.Length Then va = CInt(Val(pa(i)))
            If i < pb.Length Then vb = CInt(Val(pb(i)))
            If va <> vb Then Return va.CompareTo(vb)
        Next
        Return 0
    End Function

End Class
End Namespace
