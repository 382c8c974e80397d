Namespace DigitalPro
''' <summary>
''' File › Load Card (frmLoadCardWiz, with frmLoadCaption for the caption), and Tools ›
''' Watch for Images.
''' </summary>
<Collection("Program")> Public Class CardTests

    ''' <summary>Presses one of the wizard's own buttons (Next, Finish...) by its text.</summary>
    Private Shared Sub PressWizard(ByVal wiz As frmLoadCardWiz, ByVal sText As String)
        Dim all As New List(Of Control) : Descendants(wiz.wizLoadCard, all)
        For Each c As Control In all
            If TypeOf c Is Button AndAlso c.Text = sText Then
                DirectCast(c, Button).PerformClick()
                Return
            End If
        Next
        Throw New InvalidOperationException("No wizard button " & sText)
    End Sub

    ''' <summary>File › Load Card, the folder standing in for the card chosen, Next: the destination page.</summary>
    Private Shared Function OpenLoadCard(ByVal sCard As String) As frmLoadCardWiz
        TestApp.OnUI(Sub() ClickMenu("btnLoadCard"))
        TestApp.Settle()
        Dim wiz As frmLoadCardWiz = TestApp.OnUI(Function() fMain.fGetPhotos)
        Assert.NotNull(wiz)
        TestApp.OnUI(Sub()
                         wiz.SystemDrives.SetPath(sCard)
                         wiz.chkBackupFolder.Checked = True
                         wiz.chkCopyImages.Checked = False
                         PressWizard(wiz, "&Next >")
                         Assert.Same(wiz.pgGetDestination, wiz.wizLoadCard.SelectedPage)
                     End Sub)
        Return wiz
    End Function

    ''' <summary>Next on the caption page, then Next on the transfer page; waits for the last page and closes it.</summary>
    Private Shared Sub Transfer(ByVal wiz As frmLoadCardWiz)
        TestApp.OnUI(Sub()
                         PressWizard(wiz, "&Next >")
                         Assert.Same(wiz.pgTransfer, wiz.wizLoadCard.SelectedPage)
                         PressWizard(wiz, "&Next >")
                     End Sub)
        Assert.True(WaitFor(Function() TestApp.OnUI(Function() wiz.wizLoadCard.SelectedPage Is wiz.pgComplete), 60))
        TestApp.OnUI(Sub() PressWizard(wiz, "Close"))
    End Sub

    Private Shared Function MakeCard(ByVal sName As String, ByVal ParamArray shots() As Date) As String
        Dim sCard As String = TestApp.TestFolder(sName)
        Dim sDcim As String = Path.Combine(sCard, "DCIM" & Path.DirectorySeparatorChar & "100NIKON")
        Directory.CreateDirectory(sDcim)
        For i As Integer = 0 To shots.Length - 1
            Samples.MakeJpeg(Path.Combine(sDcim, "DSC_000" & (i + 1) & ".JPG"), 640, 480, Color.FromArgb(40 * i, 120, 200), shots(i))
        Next
        Return sDcim
    End Function

    ''' <summary>
    ''' A folder standing in for the card is chosen in the wizard, a new shoot named, renaming on, a
    ''' caption entered in the custom caption dialog; the transfer moves the images, renamed and
    ''' captioned, into shoots\&lt;shoot&gt;, listed with the Shoots, the originals kept in a backup
    ''' under Archives.
    ''' </summary>
    <Fact()> Public Sub LoadCardFilesRenamedCaptionedImagesIntoNewShootWithBackup()
        Dim started As Date = Now.AddSeconds(-2)
        Dim sDcim As String = MakeCard("card", New Date(2026, 5, 4, 6, 30, 15), New Date(2026, 5, 4, 6, 31, 20))
        Dim original() As Byte = File.ReadAllBytes(Path.Combine(sDcim, "DSC_0001.JPG"))
        Dim wiz As frmLoadCardWiz = OpenLoadCard(Path.GetDirectoryName(Path.GetDirectoryName(sDcim)))
        Dim sArchives As String = TestApp.OnUI(Function() wiz.lblBackupFolder.Text)
        Dim sShootName As String = "Herons " & Now.ToString("HHmmssfff")
        TestApp.OnUI(Sub()
                         wiz.txtNewShootName.Text = sShootName
                         wiz.chkImageRename.Checked = True
                         wiz.txtImageRename.Text = "heron-%H%N%S"
                         PressWizard(wiz, "&Next >")
                         Assert.Same(wiz.pgCaption, wiz.wizLoadCard.SelectedPage)
                         ' The custom caption dialog is modal: opened the way its button opens it.
                         wiz.BeginInvoke(New Action(Sub() wiz.btnCustomCaption.PerformClick()))
                     End Sub)
        Assert.True(WaitFor(Function() TestApp.OnUI(Function() OpenForm(Of frmLoadCaption)() IsNot Nothing), 10))
        TestApp.OnUI(Sub()
                         Dim cap As frmLoadCaption = OpenForm(Of frmLoadCaption)()
                         cap.ctlIPTCEdit.txtIPTCCaption.Text = "Great blue heron at dawn"
                         cap.btnOkay.PerformClick()
                     End Sub)
        Assert.True(WaitFor(Function() TestApp.OnUI(Function() OpenForm(Of frmLoadCaption)() Is Nothing), 10))
        Transfer(wiz)

        ' Renamed into the new shoot, captioned in the file; the card emptied.
        Dim sShoot As String = Path.Combine(dpSettings_Renamed.sShootDir, sShootName)
        For Each sName As String In New String() {"heron-063015.JPG", "heron-063120.JPG"}
            Dim sFile As String = Path.Combine(sShoot, sName)
            Assert.True(File.Exists(sFile), sFile)
            TestApp.OnUI(Sub()
                             Dim img As New clImage
                             img.Init(sFile, True)
                             Assert.Equal(0, img.MetaLoad(DPDB.dbSession, True, False, True, False))
                             Assert.Equal("Great blue heron at dawn", img.Meta.IPTC.Caption)
                         End Sub)
        Next
        Assert.Empty(Directory.GetFiles(sDcim))
        ' The original, untouched, in a backup folder under Archives (earlier loads may have left
        ' files of the same name there, older than this card).
        Dim backups As New List(Of String)(Directory.GetFiles(sArchives, "heron-063015.JPG", SearchOption.AllDirectories))
        backups.RemoveAll(Function(b) File.GetLastWriteTime(b) < started)
        Assert.Equal(1, backups.Count)
        Assert.Equal(original, File.ReadAllBytes(backups(0)))
        Assert.True(TestApp.OnUI(Function()
                                     For Each l As DevExpress.XtraNavBar.NavBarItemLink In fMain.cProjects.Groups(fMain.DP_GROUP_SHOOTS).ItemLinks
                                         If l.Item.Caption = sShootName Then Return True
                                     Next
                                     Return False
                                 End Function))
    End Sub

    ''' <summary>
    ''' The wizard remembers the card's drive for the next load. A folder has no drive letter, so the
    ''' next load must still read the folder chosen then, here into the shoot the first load made.
    ''' </summary>
    <Fact()> Public Sub SecondCardLoadsFromTheFolderChosenIntoExistingShoot()
        Dim sShootName As String = "Egrets " & Now.ToString("HHmmssfff")
        Dim sFirst As String = MakeCard("card-a", New Date(2026, 7, 1, 7, 0, 0))
        Dim wiz As frmLoadCardWiz = OpenLoadCard(Path.GetDirectoryName(Path.GetDirectoryName(sFirst)))
        TestApp.OnUI(Sub()
                         wiz.txtNewShootName.Text = sShootName
                         wiz.chkImageRename.Checked = False
                         PressWizard(wiz, "&Next >")
                     End Sub)
        Transfer(wiz)
        Dim sShoot As String = Path.Combine(dpSettings_Renamed.sShootDir, sShootName)
        Assert.True(File.Exists(Path.Combine(sShoot, "DSC_0001.JPG")))

        Dim sSecond As String = MakeCard("card-b", New Date(2026, 7, 2, 7, 0, 0), New Date(2026, 7, 2, 7, 1, 0))
        File.Move(Path.Combine(sSecond, "DSC_0001.JPG"), Path.Combine(sSecond, "DSC_0101.JPG"))
        wiz = OpenLoadCard(Path.GetDirectoryName(Path.GetDirectoryName(sSecond)))
        TestApp.OnUI(Sub()
                         wiz.ctlShootCombo.SelectedIndex = wiz.ctlShootCombo.Items.IndexOf(sShootName)
                         Assert.True(wiz._optAddToShoot_0.Checked)
                         ' Renaming on with an empty pattern: the files keep their card names.
                         wiz.chkImageRename.Checked = True
                         wiz.txtImageRename.Text = ""
                         PressWizard(wiz, "&Next >")
                     End Sub)
        Transfer(wiz)
        Assert.True(File.Exists(Path.Combine(sShoot, "DSC_0101.JPG")))
        Assert.True(File.Exists(Path.Combine(sShoot, "DSC_0002.JPG")))
        Assert.Empty(Directory.GetFiles(sSecond))
    End Sub

    ''' <summary>While a card load runs, closing the main window is refused with a message.</summary>
    <Fact()> Public Sub ExitIsRefusedWhileACardLoadRuns()
        Dim iMessages As Integer = TestApp.Messages.Count
        ' The flag the loader raises for the length of a load.
        Background.BackgroundLoadCard.LoadingCard = True
        Try
            TestApp.OnUI(Sub() fMain.Close())
            TestApp.Settle()
            Assert.True(TestApp.OnUI(Function() fMain.Visible AndAlso Not fMain.IsDisposed))
            Assert.True(TestApp.Messages.Count > iMessages)
            Assert.False(DP.Exiting)
        Finally
            Background.BackgroundLoadCard.LoadingCard = False
        End Try
    End Sub

    ''' <summary>
    ''' Tools › Watch for Images watches the default shoot folder; a file copied there appears in the
    ''' light table, newest first.
    ''' </summary>
    <Fact()> Public Sub WatchedShootFolderShowsNewImage()
        Dim sFolder As String = TestApp.OnUI(Function() DP.DefaultShootFolder())
        Directory.CreateDirectory(sFolder)
        Dim sSrc As String = TestApp.TestFolder("watch-src")
        Dim sNew As String = "tethered-" & Now.ToString("HHmmssfff") & ".jpg"
        Samples.MakeJpeg(Path.Combine(sSrc, sNew), 320, 240, Color.Gray, Now)
        Dim sOld As String = Path.Combine(sFolder, "older.jpg")
        Samples.MakeJpeg(sOld, 320, 240, Color.Gray, Now.AddHours(-1))
        File.SetLastWriteTime(sOld, Now.AddHours(-1))
        TestApp.MessageAnswer = DialogResult.Yes
        Try
            TestApp.OnUI(Sub() ClickMenu("chkWatchImages"))
        Finally
            TestApp.MessageAnswer = DialogResult.OK
        End Try
        File.Copy(Path.Combine(sSrc, sNew), Path.Combine(sFolder, sNew))
        Try
            Assert.True(WaitFor(Function() TestApp.OnUI(Function()
                                                            Dim o As clImage = frmMain.pubImages.GetImageObject(0)
                                                            Return o IsNot Nothing AndAlso o.sTitle = sNew
                                                        End Function), 15))
            ' The older image of the folder is shown after it.
            Assert.True(TestApp.OnUI(Function()
                                         For i As Integer = 1 To frmMain.pubImages.ImgCollection.Count - 1
                                             If frmMain.pubImages.GetImageObject(i).sTitle = "older.jpg" Then Return True
                                         Next
                                         Return False
                                     End Function))
        Finally
            TestApp.OnUI(Sub() ClickMenu("chkWatchImages"))
        End Try
    End Sub
End Class
End Namespace
