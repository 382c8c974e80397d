Namespace DigitalPro
''' <summary>
''' Travel and Return between the file cabinet (server) and a laptop folder through
''' frmTravel, and cataloguing offline media through frmOffline. Both are Pro features: the
''' edition check stays, so the tests open the forms the menu items open behind it.
''' </summary>
<Collection("Program")> Public Class TravelTests

    ''' <summary>Opens frmTravel modally as Tools > Travel &amp; Return does and returns it.</summary>
    Private Shared Function OpenTravel(ByVal sServer As String, ByVal sLaptop As String) As frmTravel
        TestApp.OnUI(Sub()
                         fMain.BeginInvoke(New Action(Sub()
                                                          frmTravel.DefInstance.init()
                                                          frmTravel.DefInstance.ShowDialog(fMain)
                                                      End Sub))
                     End Sub)
        TestApp.Settle(500)
        Dim f As frmTravel = TestApp.OnUI(Function() Application.OpenForms.OfType(Of frmTravel)().First())
        TestApp.OnUI(Sub()
                         f.txtServerFolder.Text = sServer
                         f.txtNotebookFolder.Text = sLaptop
                     End Sub)
        Return f
    End Function

    Private Shared Sub CloseTravel(ByVal f As frmTravel)
        TestApp.OnUI(Sub() f.btnClose.PerformClick())
        TestApp.Settle(200)
    End Sub

    ''' <summary>Puts the file cabinet back where the test found it: its location and the pane's root.</summary>
    Friend Shared Sub RestoreCabinet(ByVal sLocation As String, ByVal sRoot As String)
        TestApp.OnUI(Sub()
                         dpUtil.FC.Location = sLocation
                         If sRoot Is Nothing Then dpUtil.FC.Refresh() Else dpUtil.FC.Root = sRoot
                     End Sub)
    End Sub

    Private Shared Function Tree(ByVal sRoot As String) As String()
        Return Directory.GetFileSystemEntries(sRoot, "*", SearchOption.AllDirectories).Select(Function(s) s.Substring(sRoot.Length)).OrderBy(Function(s) s, StringComparer.Ordinal).ToArray()
    End Function

    <Fact()> Public Sub TravelThenReturnBringsTheLaptopsNewImagesHome()
        Dim sServer As String = TestApp.TestFolder("travel-server")
        Dim sLaptop As String = TestApp.TestFolder("travel-laptop")
        Directory.CreateDirectory(Path.Combine(sServer, "2006\Italy".Replace("\", Path.DirectorySeparatorChar)))
        Directory.CreateDirectory(Path.Combine(sServer, "Clients"))
        Samples.MakeJpeg(Path.Combine(sServer, "Clients", "old.jpg"), 64, 48, Color.Red, New Date(2006, 5, 1))
        Dim sCabinet As String = dpUtil.FC.Location, sRoot As String = dpUtil.FC.Root
        Dim f As frmTravel = OpenTravel(sServer, sLaptop)
        TestApp.MessageAnswer = DialogResult.Yes
        Try
            ' Travel: the folder tree without its files; Yes moves the file cabinet to the laptop.
            TestApp.OnUI(Sub() f.btnClone.PerformClick())
            Assert.Equal(New String() {Path.DirectorySeparatorChar & "2006", Path.Combine(Path.DirectorySeparatorChar & "2006", "Italy"), Path.DirectorySeparatorChar & "Clients"}, Tree(sLaptop))
            Assert.Equal(sLaptop, dpUtil.FC.Location)
            Assert.Equal(sLaptop, GetSetting(DP.SPLicense.RegName, "Options", "file_cabinet_dir", ""))

            ' On the road: a new image, and one whose name the server already holds.
            Samples.MakeJpeg(Path.Combine(sLaptop, "2006", "Italy", "rome.jpg"), 64, 48, Color.Green, New Date(2006, 6, 1))
            Samples.MakeJpeg(Path.Combine(sLaptop, "Clients", "old.jpg"), 32, 24, Color.Blue, New Date(2006, 6, 2))
            Dim oldBytes As Byte() = File.ReadAllBytes(Path.Combine(sServer, "Clients", "old.jpg"))

            ' Return by copy: Yes renames the conflicting image, and moves the cabinet back home.
            TestApp.OnUI(Sub()
                             f.chkCopyReturn.Checked = True
                             f.btnSync.PerformClick()
                         End Sub)
            Assert.True(File.Exists(Path.Combine(sServer, "2006", "Italy", "rome.jpg")))
            Assert.True(File.Exists(Path.Combine(sLaptop, "2006", "Italy", "rome.jpg")))
            Assert.Equal(oldBytes, File.ReadAllBytes(Path.Combine(sServer, "Clients", "old.jpg")))
            Dim renamed = Directory.GetFiles(Path.Combine(sServer, "Clients"), "*.jpg").Where(Function(s) Path.GetFileName(s) <> "old.jpg").ToArray()
            Assert.Equal(1, renamed.Length)
            Assert.Equal(File.ReadAllBytes(Path.Combine(sLaptop, "Clients", "old.jpg")), File.ReadAllBytes(renamed(0)))
            Assert.Equal(sServer, dpUtil.FC.Location)
        Finally
            TestApp.MessageAnswer = DialogResult.OK
            CloseTravel(f)
            RestoreCabinet(sCabinet, sRoot)
        End Try
        ' Closing stores both folders for the next trip.
        Assert.Equal(sServer, GetSetting(DP.SPLicense.RegName, "Options", "server_folder", ""))
        Assert.Equal(sLaptop, GetSetting(DP.SPLicense.RegName, "Options", "notebook_folder", ""))
    End Sub

    ''' <summary>
    ''' Return by move asks about conflicts afresh on each run: Yes renames the laptop's image
    ''' beside the server's, and on the next run an answer other than Yes skips the conflict,
    ''' which stays on the laptop. dpinfo.txt never travels.
    ''' </summary>
    <Fact()> Public Sub ReturnByMoveAsksAboutConflictsOnEachRun()
        Dim sServer As String = TestApp.TestFolder("return-server")
        Dim sLaptop As String = TestApp.TestFolder("return-laptop")
        Samples.MakeJpeg(Path.Combine(sServer, "same.jpg"), 64, 48, Color.Red, New Date(2006, 5, 1))
        Samples.MakeJpeg(Path.Combine(sLaptop, "same.jpg"), 32, 24, Color.Blue, New Date(2006, 6, 1))
        Samples.MakeJpeg(Path.Combine(sLaptop, "new.jpg"), 32, 24, Color.Green, New Date(2006, 6, 1))
        File.WriteAllText(Path.Combine(sLaptop, "dpinfo.txt"), "[Filing]" & vbLf & "Prefix=Trip" & vbLf)
        Dim serverBytes As Byte() = File.ReadAllBytes(Path.Combine(sServer, "same.jpg"))
        Dim sCabinet As String = dpUtil.FC.Location, sRoot As String = dpUtil.FC.Root
        Dim f As frmTravel = OpenTravel(sServer, sLaptop)
        Try
            TestApp.MessageAnswer = DialogResult.Yes
            TestApp.OnUI(Sub()
                             f.chkCopyReturn.Checked = False
                             f.btnSync.PerformClick()
                         End Sub)
            Assert.Equal(New String() {"new.jpg", "same-1.jpg", "same.jpg"}, Images(sServer))
            Assert.Equal(New String() {}, Images(sLaptop))
            RestoreCabinet(sCabinet, sRoot)

            Samples.MakeJpeg(Path.Combine(sLaptop, "same.jpg"), 16, 12, Color.Blue, New Date(2006, 6, 3))
            TestApp.MessageAnswer = DialogResult.OK
            TestApp.OnUI(Sub() f.btnSync.PerformClick())
        Finally
            TestApp.MessageAnswer = DialogResult.OK
            CloseTravel(f)
        End Try
        Assert.Equal(New String() {"new.jpg", "same-1.jpg", "same.jpg"}, Images(sServer))
        Assert.Equal(New String() {"same.jpg"}, Images(sLaptop))
        Assert.Equal(serverBytes, File.ReadAllBytes(Path.Combine(sServer, "same.jpg")))
        Assert.False(File.Exists(Path.Combine(sServer, "dpinfo.txt")))
        Assert.Equal(sCabinet, dpUtil.FC.Location)
    End Sub

    ''' <summary>
    ''' Return by move with auto-filing names each image from the server folder's filing prefix and
    ''' counter, and stores the next counter there.
    ''' </summary>
    <Fact()> Public Sub ReturnByMoveAutoFilesWithTheFoldersPrefixAndCounter()
        Dim sServer As String = TestApp.TestFolder("autofile-server")
        Dim sLaptop As String = TestApp.TestFolder("autofile-laptop")
        Directory.CreateDirectory(Path.Combine(sServer, "Trip"))
        Directory.CreateDirectory(Path.Combine(sLaptop, "Trip"))
        DP.dpSetFilingInfo(Path.Combine(sServer, "Trip"), "Italy", "0041")
        Samples.MakeJpeg(Path.Combine(sLaptop, "Trip", "a.jpg"), 32, 24, Color.Green, New Date(2006, 6, 1))
        Samples.MakeJpeg(Path.Combine(sLaptop, "Trip", "b.jpg"), 32, 24, Color.Blue, New Date(2006, 6, 2))
        Dim f As frmTravel = OpenTravel(sServer, sLaptop)
        Try
            TestApp.OnUI(Sub()
                             f.chkCopyReturn.Checked = False
                             f.chkAutoFile.Checked = True
                             f.btnSync.PerformClick()
                         End Sub)
        Finally
            TestApp.OnUI(Sub() f.chkAutoFile.Checked = False)
            CloseTravel(f)
        End Try
        Assert.Equal(New String() {"Italy0041.jpg", "Italy0042.jpg"}, Images(Path.Combine(sServer, "Trip")))
        Assert.Equal(New String() {}, Images(Path.Combine(sLaptop, "Trip")))
        Dim sNumber As New System.Text.StringBuilder, sPrefix As New System.Text.StringBuilder
        DP.dpGetFilingInfo(Path.Combine(sServer, "Trip"), sPrefix, "", sNumber, "")
        Assert.Equal("0043", sNumber.ToString)
    End Sub

    Private Shared Function Images(ByVal sFolder As String) As String()
        Return Directory.GetFiles(sFolder, "*.jpg").Select(Function(s) Path.GetFileName(s)).OrderBy(Function(s) s, StringComparer.Ordinal).ToArray()
    End Function

    ''' <summary>
    ''' Catalog Offline Media is a Pro feature and offlineCreate itself checks the edition: behind
    ''' the licence the menu item tells so, and the form's Catalog button writes no proxies.
    ''' </summary>
    <Fact()> Public Sub CatalogOfflineMediaStaysAProFeature()
        Dim sMedia As String = TestApp.TestFolder("offline-media")
        Samples.MakeJpeg(Path.Combine(sMedia, "disc.jpg"), 64, 48, Color.Red, New Date(2006, 5, 1))
        TestApp.Messages.Clear()
        TestApp.OnUI(Sub() MainItem("btnCatalogOfflineMediaforArchiving").PerformClick())
        TestApp.Settle(300)
        Assert.Equal(1, TestApp.Messages.Count)
        Assert.Null(TestApp.OnUI(Function() Application.OpenForms.OfType(Of frmOffline)().FirstOrDefault()))
        TestApp.Messages.Clear()
        TestApp.OnUI(Sub()
                         fMain.fOffline.Init()
                         fMain.fOffline.lblMediaPath.Text = sMedia
                         fMain.fOffline.txtCatalogName.Text = "Disc1"
                         fMain.fOffline.btnCatalog.PerformClick()
                     End Sub)
        TestApp.Settle(300)
        Assert.Equal(0, TestApp.Messages.Count)
        Assert.False(Directory.Exists(Path.Combine(If(DP.dpSettings_Renamed.sOfflineDir, Path.Combine(DP.dpSettings_Renamed.sWorkingDir, "offline")), "Disc1")))
    End Sub

    ''' <summary>
    ''' With the edition a Pro licence reads (set here by the test, reset after), Catalog Offline
    ''' Media writes a proxy per image, dpinfo.txt with the volume and each image's full path, and
    ''' an Offline entry in the Projects bar.
    ''' </summary>
    <Fact()> Public Sub CatalogOfflineMediaWithProEditionWritesProxiesAndAnOfflineEntry()
        Dim sMedia As String = TestApp.TestFolder("offline-pro")
        For Each c As Color In New Color() {Color.Red, Color.Green, Color.Blue}
            Samples.MakeJpeg(Path.Combine(sMedia, c.Name & ".jpg"), 64, 48, c, New Date(2006, 5, 1))
        Next
        Dim version As DP.dpVersion = DP.SPLicense.Version
        DP.SPLicense.Version = DP.dpVersion.DP_VERSION_PRO
        Try
            TestApp.OnUI(Sub() offlineCode.SetOfflineDir())
            TestApp.OnUI(Sub() fMain.BeginInvoke(New Action(Sub() MainItem("btnCatalogOfflineMediaforArchiving").PerformClick())))
            Dim f As frmOffline = EventTests.WaitForm(Of frmOffline)()
            TestApp.Messages.Clear()
            TestApp.OnUI(Sub()
                             f.lblMediaPath.Text = sMedia
                             f.txtCatalogName.Text = "Disc2"
                             f.btnCatalog.PerformClick()
                             f.btnCancel.PerformClick()
                         End Sub)
            Assert.Single(TestApp.Messages)
        Finally
            DP.SPLicense.Version = version
        End Try
        Dim sDir As String = Path.Combine(DP.dpSettings_Renamed.sOfflineDir, "Disc2")
        Assert.Equal(3, Directory.GetFiles(sDir, "*.ofl").Length)
        Dim sInfo As String = Path.Combine(sDir, iniCode.sDPInfoFileName)
        Assert.Equal(sMedia, iniCode.iniKeyGet(sInfo, "Offline", "Location", ""))
        Assert.Equal(Path.Combine(sMedia, "Red.jpg"), iniCode.iniKeyGet(sInfo, "Tags " & DP.dpSafeName("Red.jpg", offlineCode.DP_OFFLINE_EXTENSION), "Tag6", ""))
        Assert.Contains("Disc2", TestApp.OnUI(Function() fMain.cProjects.Groups(fMain.DP_GROUP_OFFLINE).ItemLinks.Select(Function(l) l.Caption).ToArray()))
    End Sub
End Class
End Namespace
