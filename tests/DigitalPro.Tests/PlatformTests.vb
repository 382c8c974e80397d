Namespace DigitalPro
''' <summary>
''' The Windows functions the program declares, as libdpwin32 serves them under Mono.
''' </summary>
Public Class PlatformTests
    ''' <summary>
    ''' Writes a non-ASCII value and a number to one file and reads both back, then checks deletion
    ''' by key and by whole section.
    ''' </summary>
    <Fact()> Public Sub IniSettingsRoundTripThroughIniKeySetAndGet()
        Dim sFile As String = Path.Combine(TestApp.TestFolder("ini"), "dpinfo.txt")
        iniKeySet(sFile, "Filing", "Prefix", "Größe")
        iniKeySet(sFile, "Filing", "Sequence", "42")
        Assert.Equal("Größe", iniKeyGet(sFile, "Filing", "Prefix", ""))
        Assert.Equal("42", iniKeyGet(sFile, "Filing", "Sequence", "1"))
        ' "0" deletes the key, so its default comes back; an empty key deletes the whole section.
        iniKeySet(sFile, "Filing", "Sequence", "0")
        Assert.Equal("1", iniKeyGet(sFile, "Filing", "Sequence", "1"))
        iniKeySet(sFile, "Filing", "", "")
        ' Prefix was never reset, so getting the default "none" back shows the whole section went,
        ' not just one key.
        Assert.Equal("none", iniKeyGet(sFile, "Filing", "Prefix", "none"))
    End Sub

    <Fact()> Public Sub OpeningAUrlStartsTheDesktopOpener()
        Dim sBin As String = TestApp.TestFolder("opener")
        Dim sSeen As String = Path.Combine(sBin, "seen.txt")
        Dim sOpener As String = Path.Combine(sBin, "xdg-open")
        File.WriteAllText(sOpener, "#!/bin/sh" & vbLf & "echo ""$1"" > '" & sSeen & "'" & vbLf)
        Process.Start("chmod", "+x '" & sOpener & "'").WaitForExit()
        Dim sPath As String = Environment.GetEnvironmentVariable("PATH")
        ' With the test folder first on PATH, this script is found before any installed xdg-open.
        Environment.SetEnvironmentVariable("PATH", sBin & ":" & sPath)
        Try
            webCode.webBrowseURL("http://example.invalid/help.htm")
            Dim waited As Integer = 0
            ' The opener runs as a separate process, so the test polls every 100 ms, up to 10000
            ' ms, for its output.
            While Not File.Exists(sSeen) AndAlso waited < 10000
                Threading.Thread.Sleep(100) : waited += 100
            End While
            Assert.Equal("http://example.invalid/help.htm", File.ReadAllText(sSeen).Trim())
        Finally
            ' PATH is restored even when an assertion fails, so later tests find the real
            ' programs.
            Environment.SetEnvironmentVariable("PATH", sPath)
        End Try
    End Sub
End Class
End Namespace
