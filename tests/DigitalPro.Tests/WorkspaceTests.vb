Namespace DigitalPro
''' <summary>
''' The statistics window, the workspace (panes, layouts, skin, preview cache), the setup
''' wizard and options, help and about, run from the main window's menus.
''' </summary>
<Collection("Program")> Public Class WorkspaceTests

    ''' <summary>Opens a modal dialog the way the menu item does and returns it once it shows.</summary>
    Private Shared Function OpenModal(Of T As Form)(ByVal sItem As String) As T
        ' The click is posted with BeginInvoke so OnUI returns before the dialog's ShowDialog
        ' starts its own message loop; a direct PerformClick inside OnUI would not come back until
        ' the dialog closed, and the test could never reach the form.
        TestApp.OnUI(Sub() fMain.BeginInvoke(New Action(Sub() MainItem(sItem).PerformClick())))
        Dim f As T = Nothing
        Dim waited As Integer = 0
        ' Polls every 200 ms for at most 10 000 ms, about 50 looks, and counts only visible forms,
        ' so a hidden instance of T the program keeps around is not taken for the open dialog.
        While f Is Nothing AndAlso waited < 10000
            TestApp.Settle(200) : waited += 200
            f = TestApp.OnUI(Function() Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(x) x.Visible))
        End While
        ' If the dialog never showed, f is still Nothing and the test fails here rather than on a
        ' null reference in the caller.
        Assert.NotNull(f)
        Return f
    End Function

    <Fact()> Public Sub StatisticsWindowShowsTheCountsResetsAndUpdates()
        ' Makes sure at least one shoot folder exists, so the shoot count after Update is at least
        ' 1 even on an empty shoot directory.
        Directory.CreateDirectory(Path.Combine(DP.dpSettings_Renamed.sShootDir, "Stats shoot"))
        ' The counts are set and the toggle pressed in one UI call, so the window opens showing
        ' these numbers; Down = True is what shows it and returns fMain.fStats.
        Dim stats As frmStats = TestApp.OnUI(Function()
                                                 gStats.NLoaded = 200
                                                 gStats.NDeleted = 50
                                                 gStats.NFiled = 1234
                                                 fMain.btnStatisticsWindow.Down = True
                                                 Return fMain.fStats
                                             End Function)
        Try
            TestApp.OnUI(Sub()
                             Assert.True(stats.Visible)
                             Assert.Equal("200", stats.lblNLoaded.Text)
                             ' The thousands separator in "1,234" comes from the current culture's
                             ' number format, and the 75% matches the share (200 − 50) / 200 of
                             ' the counts set above.
                             Assert.Equal("1,234", stats.lblNFiled.Text)
                             Assert.Equal("75%", stats.lblPKeeper.Text)
                             stats.btnUpdate.PerformClick()
                             ' Update recounts the shoots from disk, replacing whatever the label
                             ' showed before.
                             Assert.True(CInt(stats.lblNShoots.Text) >= 1)
                         End Sub)
            ' Two more shoots of 2 and 3 images add their 5 images to the unfiled count.
            Dim nUnfiled As Integer = TestApp.OnUI(Function() CInt(stats.lblNUnfiled.Text))
            ' A six-character suffix from a fresh GUID makes the shoot folders new on every run,
            ' so earlier runs cannot have counted them already.
            Dim sId As String = Guid.NewGuid.ToString("N").Substring(0, 6)
            For i As Integer = 1 To 5
                ' i = 1 and 2 go to shoot A, i = 3 to 5 to shoot B, which gives the two shoots of
                ' 2 and 3 images; each image gets its own minute in the date.
                Dim sShoot As String = Path.Combine(DP.dpSettings_Renamed.sShootDir, "Stats shoot " & If(i <= 2, "A", "B") & sId)
                Directory.CreateDirectory(sShoot)
                Samples.MakeJpeg(Path.Combine(sShoot, "img" & i & ".jpg"), 32, 24, Color.Gray, New Date(2006, 6, 1, 9, i, 0))
            Next
            TestApp.OnUI(Sub()
                             stats.btnUpdate.PerformClick()
                             Assert.Equal(nUnfiled + 5, CInt(stats.lblNUnfiled.Text))
                         End Sub)
            ' Yes answers the reset's confirmation box; the Finally puts OK back so later tests do
            ' not inherit Yes.
            TestApp.MessageAnswer = DialogResult.Yes
            TestApp.OnUI(Sub() stats.btnReset.PerformClick())
            TestApp.OnUI(Sub()
                             Assert.Equal("0", stats.lblNLoaded.Text)
                             ' With no images loaded there is no share to work out, so the keeper
                             ' label reads N/A instead of a percentage.
                             Assert.Equal("N/A", stats.lblPKeeper.Text)
                         End Sub)
        Finally
            TestApp.MessageAnswer = DialogResult.OK
            ' Releasing the toggle hides the window, which the assert after the Try checks.
            TestApp.OnUI(Sub() fMain.btnStatisticsWindow.Down = False)
        End Try
        Assert.False(TestApp.OnUI(Function() stats.Visible))
    End Sub

    ''' <summary>
    ''' The counts kept while working show at once in an open statistics window, and a Stats
    ''' that ends stores the kept counts in the registry for the next start.
    ''' </summary>
    <Fact()> Public Sub StatisticsFollowTheWorkAndAreKeptForTheNextStart()
        Dim stats As frmStats = TestApp.OnUI(Function()
                                                 fMain.btnStatisticsWindow.Down = True
                                                 Return fMain.fStats
                                             End Function)
        Try
            TestApp.OnUI(Sub()
                             Dim sTitle As String = stats.Text
                             ' The count is read before the submit, so the assert holds whatever
                             ' earlier tests left in gStats; the window must follow at once,
                             ' without an Update click and without its title changing.
                             Dim n As Integer = gStats.NSubmitted
                             gStats.ImageSubmit(True)
                             Assert.Equal(n + 1, CInt(stats.lblNSubmitted.Text))
                             Assert.Equal(sTitle, stats.Text)
                         End Sub)
        Finally
            TestApp.OnUI(Sub() fMain.btnStatisticsWindow.Down = False)
        End Try
        ' The Stats is created and dropped on another thread that has ended after Join, so no
        ' local on this stack can keep it alive.
        Dim worker As New Threading.Thread(AddressOf CountAndLeave)
        worker.Start()
        worker.Join()
        ' Three rounds of Collect and WaitForPendingFinalizers give the dropped Stats its chance
        ' to be collected and finalized before the registry is read.
        For i As Integer = 1 To 3
            GC.Collect()
            GC.WaitForPendingFinalizers()
        Next
        ' Val reads the stored text leniently; if nothing was stored, the default "0" makes this
        ' assert fail.
        Assert.Equal(321, CInt(Val(GetSetting(DP.SPLicense.RegName, "Stats", "NLoaded", "0"))))
        ' A freshly created Stats shows 12, so a new instance picks up the counts the dropped one
        ' stored.
        Assert.Equal(12, New Stats().NFiled)
    End Sub

    ''' <summary>A Stats that counts and is let go, on a thread of its own so no stack holds it.</summary>
    Private Shared Sub CountAndLeave()
        Dim kept As New Stats
        kept.NLoaded = 321
        kept.NFiled = 12
    End Sub

    <Fact()> Public Sub WindowMenuShowsAndHidesEachPane()
        ' Each row pairs a Window menu item with the name of the dock panel property it toggles.
        Dim panes As String(,) = {{"btnWindowImageInfo", "dockImageInfo"}, {"btnWindowCategories", "dockCollections2"}, {"btnWindowKeywords", "dockKeywords"}, _
                                  {"btnWindowPreview", "dockImagePreview"}, {"btnWindowSBS", "dockSBS"}, {"btnWindowFC", "dockFileCabinet"}, _
                                  {"btnWindowProjects", "dockProjects"}, {"btnWindowLightTable", "dockLightTable"}, {"btnWindowHistogram", "dockHistogram"}}
        For i As Integer = 0 To panes.GetLength(0) - 1
            Dim sItem As String = panes(i, 0)
            ' The panel is a WithEvents member, hence a property, so it is read by reflection with
            ' both public and nonpublic flags.
            Dim dock As DevExpress.XtraBars.Docking.DockPanel = TestApp.OnUI(Function() CType(GetType(frmMain).GetProperty(panes(i, 1), Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public).GetValue(fMain, Nothing), DevExpress.XtraBars.Docking.DockPanel))
            Dim before As DevExpress.XtraBars.Docking.DockVisibility = TestApp.OnUI(Function() dock.Visibility)
            TestApp.OnUI(Sub() BarItemOf(fMain, sItem).PerformClick())
            Dim toggled As DevExpress.XtraBars.Docking.DockVisibility = TestApp.OnUI(Function() dock.Visibility)
            TestApp.OnUI(Sub() BarItemOf(fMain, sItem).PerformClick())
            Dim back As DevExpress.XtraBars.Docking.DockVisibility = TestApp.OnUI(Function() dock.Visibility)
            ' Two clicks must toggle and then restore; any starting state other than Hidden, such
            ' as auto-hide, is expected to go to Hidden and then Visible.
            If before = DevExpress.XtraBars.Docking.DockVisibility.Hidden Then
                Assert.Equal(DevExpress.XtraBars.Docking.DockVisibility.Visible, toggled)
                Assert.Equal(DevExpress.XtraBars.Docking.DockVisibility.Hidden, back)
            Else
                Assert.Equal(DevExpress.XtraBars.Docking.DockVisibility.Hidden, toggled)
                Assert.Equal(DevExpress.XtraBars.Docking.DockVisibility.Visible, back)
            End If
        Next
    End Sub

    <Fact()> Public Sub WindowMenuSavesTheUserLayoutAndViewStoresTheSkin()
        ' The user layout lives in the working directory's layouts folder under the name
        ' dpUserLayoutName gives; the Finally deletes it so no later test starts from it.
        Dim sLayout As String = Path.Combine(Path.Combine(DP.dpSettings_Renamed.sWorkingDir, "layouts"), DP.dpUserLayoutName())
        Try
            TestApp.OnUI(Sub() MainItem("btnWindowSaveAsDefault").PerformClick())
            Assert.True(File.Exists(sLayout))
            Assert.Contains("dockKeywords", File.ReadAllText(sLayout))
            TestApp.OnUI(Sub() MainItem("btnWindowResetUser").PerformClick())
            ' Reset to user layout makes the main window's UseLayout point at the file just saved.
            Assert.Equal(sLayout, TestApp.OnUI(Function() fMain.UseLayout))
        Finally
            File.Delete(sLayout)
        End Try
        ' The skin in use is kept and restored afterwards, but only when one was stored; an empty
        ' setting leaves the last style chosen here.
        Dim sSkin As String = GetSetting(DP.SPLicense.RegName, "Settings", "Skin", "")
        TestApp.OnUI(Sub() MainItem("btnSkinBlack").PerformClick())
        Assert.Equal("Black", GetSetting(DP.SPLicense.RegName, "Settings", "Skin", ""))
        TestApp.OnUI(Sub() MainItem("btnStyleOffice2003").PerformClick())
        Assert.Equal("Office2003", GetSetting(DP.SPLicense.RegName, "Settings", "Skin", ""))
        If sSkin <> "" Then TestApp.OnUI(Sub() DP.SetSkin(sSkin))
    End Sub

    <Fact()> Public Sub ClearPreviewCacheEmptiesTheCacheFolderWhenConfirmed()
        Dim sFile As String = Path.Combine(DP.dpSettings_Renamed.sCacheDir, "stale-preview.jpg")
        File.WriteAllText(sFile, "x")
        ' The first click gets the default OK answer, which declines the clear, so the stale file
        ' must still be there.
        TestApp.OnUI(Sub() MainItem("btnToolsClearPreviewCache").PerformClick())
        Assert.True(File.Exists(sFile))
        TestApp.MessageAnswer = DialogResult.Yes
        Try
            TestApp.OnUI(Sub() MainItem("btnToolsClearPreviewCache").PerformClick())
        Finally
            TestApp.MessageAnswer = DialogResult.OK
        End Try
        Assert.False(File.Exists(sFile))
    End Sub

    ''' <summary>
    ''' Each Next press is followed by a check of the page it landed on, so a skipped or repeated
    ''' page fails at that step.
    ''' </summary>
    <Fact()> Public Sub SetupWizardStoresTheUserAndMakesANewFileCabinet()
        Dim sParent As String = TestApp.TestFolder("setup")
        Dim sCabinet As String = dpUtil.FC.Location, sRoot As String = dpUtil.FC.Root
        Dim f As frmSetup = OpenModal(Of frmSetup)("btnRunSetupWizard")
        Try
            TestApp.OnUI(Sub()
                             ' The same Next button serves every page, so it is found once and
                             ' pressed for each step.
                             Dim nextButton As Button = RawEditTests.NextButton(f.wizSetup)
                             nextButton.PerformClick()
                             Assert.Same(f.pgFiling, f.wizSetup.SelectedPage)
                             f.btnCreateNew.Checked = True
                             nextButton.PerformClick()
                             Assert.Same(f.pgNewFiles, f.wizSetup.SelectedPage)
                             f.lblParentFolder.Text = sParent
                             f.txtFolderName.Text = "Pictures"
                             f.chkFolderEvents.Checked = True
                             nextButton.PerformClick()
                             Assert.Same(f.pgIPTC, f.wizSetup.SelectedPage)
                             ' Flipping the box and then setting it True raises at least one
                             ' change whatever its starting state, and always leaves it checked.
                             f.chkIPTCUrgency.Checked = Not f.chkIPTCUrgency.Checked
                             f.chkIPTCUrgency.Checked = True
                             nextButton.PerformClick()
                             Assert.Same(f.pgUserInfo, f.wizSetup.SelectedPage)
                             f.txtBusinessName.Text = "Test Photo Ltd"
                             f.txtCopyrightString.Text = "(c) 2006 Test Photo"
                             nextButton.PerformClick()
                             Assert.Same(f.pgFinish, f.wizSetup.SelectedPage)
                         End Sub)
            ' These settings are only checked once the wizard has reached its finish page.
            Assert.Equal("Test Photo Ltd", GetSetting(DP.SPLicense.RegName, "Options", "business_name", ""))
            Assert.Equal("(c) 2006 Test Photo", GetSetting(DP.SPLicense.RegName, "Options", "copyright", ""))
            Assert.True(Directory.Exists(Path.Combine(sParent, "Pictures", "Events")))
            Assert.Equal(Path.Combine(sParent, "Pictures"), GetSetting(DP.SPLicense.RegName, "Options", "file_cabinet_dir", ""))
            Assert.Equal("1", GetSetting(DP.SPLicense.RegName, "Settings", "IPTC_Urgency", ""))
        Finally
            ' The cleanup closes the wizard and undoes the IPTC sync flag and the urgency setting
            ' the wizard turned on; the cabinet is then put back.
            TestApp.OnUI(Sub()
                             f.Close()
                             DP.dpSettings_Renamed.bIPTCSync = False
                             SaveSetting(DP.SPLicense.RegName, "Settings", "IPTC_Urgency", "0")
                         End Sub)
            TravelTests.RestoreCabinet(sCabinet, sRoot)
        End Try
    End Sub

    <Fact()> Public Sub OptionsStoresWhatItChanges()
        Dim f As frmOptions = OpenModal(Of frmOptions)("btnToolsOptions")
        TestApp.OnUI(Sub()
                         Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.Instance
                         ' OptionRows and editors are read by reflection; an editor sits at the
                         ' same index as its row, and column 2 of a row holds the registry key the
                         ' row stores.
                         Dim rows As String()() = CType(GetType(frmOptions).GetField("OptionRows", flags).GetValue(f), String()())
                         Dim editors As List(Of Control) = CType(GetType(frmOptions).GetField("editors", flags).GetValue(f), List(Of Control))
                         ' If no row had that key, FindIndex would give -1 and the indexer would
                         ' throw, failing the test at this point.
                         editors(Array.FindIndex(rows, Function(r) r(2) = "iptc_credit")).Text = "Test Credit"
                         f.btnOK.PerformClick()
                     End Sub)
        Assert.Equal("Test Credit", GetSetting(DP.SPLicense.RegName, "Options", "iptc_credit", ""))
        Assert.False(TestApp.OnUI(Function() f.Visible))
    End Sub

    <Fact()> Public Sub CheckForUpdatesReportsTheServerCouldNotBeReached()
        TestApp.Messages.Clear()
        ' No update server can be reached here, so the program reports it in one message box,
        ' which TestApp captures.
        TestApp.OnUI(Sub() MainItem("btnHelpCheckUpdates").PerformClick())
        Assert.Equal(1, TestApp.Messages.Count)
    End Sub

    ''' <summary>
    ''' Help's and Web Sites' links go to the desktop's opener with the item's address; Purchase still goes
    ''' through the absent licence library, so it fails and opens nothing.
    ''' </summary>
    <Fact()> Public Sub HelpWebLinksOpenThroughTheDesktopAndPurchaseNeedsTheLicenceLibrary()
        Dim sBin As String = TestApp.TestFolder("help-bin")
        Dim sSeen As String = Path.Combine(sBin, "seen.txt")
        ' The file Recorder returns is renamed xdg-open, and its folder is put first on the
        ' colon-separated PATH, so a launch through the desktop opener finds it there instead of
        ' the system's.
        File.Move(RawEditTests.Recorder(sBin, sSeen), Path.Combine(sBin, "xdg-open"))
        Dim sPath As String = Environment.GetEnvironmentVariable("PATH")
        Environment.SetEnvironmentVariable("PATH", sBin & ":" & sPath)
        Try
            For Each sItem As String In New String() {"btnDigitalProSupportResources", "btnZalbeZaLLC", "btnObviDex"}
                ' Each item's address is its Tag, which is what the opener is expected to receive
                ' in brackets.
                Dim sUrl As String = TestApp.OnUI(Function() CStr(BarItemOf(fMain, sItem).Tag))
                TestApp.OnUI(Sub() BarItemOf(fMain, sItem).PerformClick())
                Assert.Equal("[" & sUrl & "]", RawEditTests.WaitForFile(sSeen).Trim())
                ' The record is deleted so the next item's wait sees a new file and not the one
                ' left by this item.
                File.Delete(sSeen)
            Next
            ' Purchase throws through OnUI; the half-second sleep leaves room for any late launch
            ' before checking that nothing was opened.
            Assert.ThrowsAny(Of Exception)(Sub() TestApp.OnUI(Sub() MainItem("btnHelpPurchase").PerformClick()))
            Threading.Thread.Sleep(500)
            Assert.False(File.Exists(sSeen))
        Finally
            ' PATH is restored so later tests reach the real opener.
            Environment.SetEnvironmentVariable("PATH", sPath)
        End Try
    End Sub

    <Fact()> Public Sub AboutShowsTheEditionAndOpensLicenseCreditsAndSystemInfo()
        Dim about As frmAbout = OpenModal(Of frmAbout)("btnHelpAbout")
        Try
            TestApp.OnUI(Sub()
                             ' With no licence the title shows the Standard edition name.
                             Assert.Equal(DP.SPLicense.AppName & " Standard Edition", about.lblTitle.Text)
                             ' Credits is modal, so its click is posted with BeginInvoke and the
                             ' test looks for the form after a short settle.
                             about.BeginInvoke(New Action(Sub() about.btnCredits.PerformClick()))
                         End Sub)
            TestApp.Settle(500)
            Dim credits As Form = TestApp.OnUI(Function() Application.OpenForms.OfType(Of frmCredits)().FirstOrDefault())
            Assert.NotNull(credits)
            TestApp.OnUI(Sub() credits.Close())
            TestApp.OnUI(Sub() about.BeginInvoke(New Action(Sub() about.btnLicense.PerformClick())))
            TestApp.Settle(500)
            Dim lic As Form = TestApp.OnUI(Function() Application.OpenForms.OfType(Of frmLicense)().FirstOrDefault(Function(x) x.Visible))
            Assert.NotNull(lic)
            TestApp.OnUI(Sub() lic.Close())
            ' There is no msinfo32 here: System Info says so.
            TestApp.Messages.Clear()
            TestApp.OnUI(Sub() about.cmdSysInfo.PerformClick())
            Assert.Equal(1, TestApp.Messages.Count)
        Finally
            TestApp.OnUI(Sub() about.Close())
        End Try
        ' Opening the licence form and the other dialogs must leave the program unlicensed.
        Assert.False(DP.SPLicense.Licensed)
    End Sub
End Class
End Namespace
