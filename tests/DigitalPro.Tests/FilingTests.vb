Imports System.Reflection

Namespace DigitalPro
''' <summary>
''' Filing images into the file cabinet (File Images, Quick File, dropping on a folder),
''' the cabinet's own commands, and the Projects bar.
''' </summary>
<Collection("Program")> Public Class FilingTests

    ''' <summary>Sample JPEGs shot a day apart, shown in the light table.</summary>
    Private Shared Function Source(ByVal sName As String, ByVal n As Integer) As String
        Dim sDir As String = TestApp.TestFolder(sName)
        For i As Integer = 1 To n
            Samples.MakeJpeg(Path.Combine(sDir, "DSC_00" & (10 + i) & ".jpg"), 90, 60, Color.DarkKhaki, New Date(2021, 6, i, 8, 30, 15))
        Next
        UI.Show(sDir)
        Return sDir
    End Function

    ''' <summary>A folder in the file cabinet, selected in its tree.</summary>
    Private Shared Function CabinetFolder(ByVal sName As String) As String
        Dim sDir As String = Path.Combine(DP.dpSettings_Renamed.sFileCabinetDir, sName)
        If Directory.Exists(sDir) Then Directory.Delete(sDir, True)
        Directory.CreateDirectory(sDir)
        UI.Click(fMain.ctlFileImages, "btnShowDesktop")
        Assert.True(TestApp.OnUI(Function() fMain.ctlFileImages.folderTree.SelectNode(sDir, Nothing, False)))
        Return sDir
    End Function

    ''' <summary>The filing dialog once it is open.</summary>
    Private Shared Function FileDialog() As frmFileDialog
        Dim until As Date = Now.AddSeconds(20)
        Do
            Dim f As frmFileDialog = TestApp.OnUI(Function() Application.OpenForms.OfType(Of frmFileDialog).FirstOrDefault(Function(x) x.Visible))
            If f IsNot Nothing Then Return f
            If Now > until Then Throw New TimeoutException("No filing dialog")
            Threading.Thread.Sleep(100)
        Loop
    End Function

    ''' <summary>Presses OK in the filing dialog, answering Yes to its question, and waits for it to close.</summary>
    Private Shared Sub FileNow(ByVal dlg As frmFileDialog)
        TestApp.MessageAnswer = DialogResult.Yes
        Try
            TestApp.OnUI(Sub() dlg.OKButton.PerformClick())
            TestApp.Settle(500)
        Finally
            TestApp.MessageAnswer = DialogResult.OK
        End Try
        Assert.False(TestApp.OnUI(Function() dlg.Visible))
    End Sub

    Private Shared Function Names(ByVal sDir As String) As String()
        Return Directory.GetFiles(sDir, "*.jpg").Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f, StringComparer.Ordinal).ToArray()
    End Function

    <Fact()> Public Sub FileImagesMovesIntoTheCabinetRenamedByPrefixAndCarriesTheSequence()
        Dim sSource As String = Source("file-source", 3)
        Dim sTarget As String = CabinetFolder("Birds")
        iniCode.iniKeySet(Path.Combine(sTarget, "dpinfo.txt"), "Filing", "Prefix", "Bird_")
        iniCode.iniKeySet(Path.Combine(sTarget, "dpinfo.txt"), "Filing", "SequenceNumber", "0041")
        Samples.MakeJpeg(Path.Combine(sTarget, "Bird_0042.jpg"), 30, 20, Color.Black, Now)
        UI.SelectFiles("DSC_0011.jpg")
        UI.Click(fMain, "btnPriority4")
        UI.SelectFiles("DSC_0011.jpg", "DSC_0012.jpg")
        Dim iFiled As Integer = gStats.NFiled

        Post(Sub() UI.Click(fMain, "btnFileImagesLarge"))
        Dim dlg As frmFileDialog = FileDialog()
        ' The dialog offers the cabinet folder selected in the tree, with its prefix and number.
        Assert.Equal(sTarget, TestApp.OnUI(Function() dlg._txtDestFolder_0.Text))
        Assert.Equal("Bird_", TestApp.OnUI(Function() dlg.txtFilingCode.Text))
        Assert.Equal("0041", TestApp.OnUI(Function() dlg.txtSequenceNumber.Text))
        Assert.True(TestApp.OnUI(Function() dlg.optRenamePrefix.Checked))
        TestApp.OnUI(Sub()
                         dlg._optDest_0.Checked = True
                         dlg._optMoveCopy_0.Checked = True
                     End Sub)
        FileNow(dlg)

        ' Moved and numbered, stepping over the number already taken; the next one is kept.
        Assert.Equal(New String() {"Bird_0041.jpg", "Bird_0042.jpg", "Bird_0043.jpg"}, Names(sTarget))
        Assert.Equal(New String() {"DSC_0013.jpg"}, Names(sSource))
        Assert.Equal("0044", iniCode.iniKeyGet(Path.Combine(sTarget, "dpinfo.txt"), "Filing", "SequenceNumber", ""))
        Assert.Equal(New String() {"DSC_0013.jpg"}, UI.Shown())
        Assert.Equal(iFiled + 2, gStats.NFiled)
        ' The catalog record went along with the file (which one is first follows the light table's sort).
        Assert.Contains(4, New String() {"Bird_0041.jpg", "Bird_0043.jpg"}.Select(Function(f) UI.Cataloged(Path.Combine(sTarget, f)).Priority))
        ' The rows keep the files' own paths, so Remove Orphans finds the folder and leaves them.
        Assert.Equal(Path.Combine(sTarget, "Bird_0041.jpg"), UI.Cataloged(Path.Combine(sTarget, "Bird_0041.jpg")).FullPath)
        TestApp.MessageAnswer = DialogResult.Yes
        Try
            ClickItem("btnCatalogUtilitiesOrphans")
        Finally
            TestApp.MessageAnswer = DialogResult.OK
        End Try
        Assert.Equal(2, New SqliteProbe().Count("select count(*) from Images where FullPath like @p and GCRecord is null", Path.Combine(sTarget, "Bird_004%")))
    End Sub

    <Fact()> Public Sub QuickFileCopiesRenamedByPattern()
        Dim sSource As String = Source("quick-source", 2)
        ' The first image is captioned in the light table; moving on saves it.
        UI.SelectFiles("DSC_0011.jpg")
        TestApp.OnUI(Sub() fMain.cLightTable.editCaption.EditValue = "Dawn")
        Dim sTarget As String = CabinetFolder("Quick")
        TestApp.OnUI(Sub()
                         fMain.listRecentFolders.Strings.Add(sTarget)
                         fMain.listRecentFolders.ItemIndex = fMain.listRecentFolders.Strings.Count - 1
                     End Sub)
        UI.SelectFiles("DSC_0011.jpg", "DSC_0012.jpg")
        Post(Sub() UI.Click(fMain, "listRecentFolders"))
        Dim dlg As frmFileDialog = FileDialog()
        Assert.Equal(sTarget, TestApp.OnUI(Function() dlg._txtDestFolder_0.Text))
        TestApp.OnUI(Sub()
                         dlg._optDest_0.Checked = True
                         dlg._optMoveCopy_1.Checked = True
                         dlg.optRenamePattern.Checked = True
                         dlg.txtImageRename.Text = "%P%Y%M%D-%H%N%S_%#"
                     End Sub)
        FileNow(dlg)

        ' %P and %# take the first four and the next four characters of the old name.
        Assert.Equal(New String() {"DSC_20210601-083015_0011.jpg", "DSC_20210602-083015_0012.jpg"}, Names(sTarget))
        Dim sCopy As String = Path.Combine(sTarget, "DSC_20210601-083015_0011.jpg")
        Assert.Equal(sCopy, UI.Cataloged(sCopy).FullPath)
        Assert.Equal(2, Names(sSource).Length)
        Assert.Equal(2, UI.Shown().Length)

        ' Each keeps a caption row of its own: recaptioning the original leaves the copy's alone.
        UI.SelectFiles("DSC_0011.jpg")
        TestApp.OnUI(Sub() fMain.cLightTable.editCaption.EditValue = "Dusk")
        UI.SelectFiles("DSC_0012.jpg")
        Dim sql As String = "select count(*) from Images i join Image_IPTC_Data p on i.IPTC = p.OID where i.FullPath = @p and p.Caption = @p1"
        Assert.Equal(1, New SqliteProbe().Count(sql, Path.Combine(sSource, "DSC_0011.jpg"), "Dusk"))
        Assert.Equal(1, New SqliteProbe().Count(sql, sCopy, "Dawn"))
    End Sub

    <Fact()> Public Sub PatternNamesThatClashAreNumberedAfterAsking()
        ' Two images shot in the same second get the same pattern name; the second is filed as
        ' name-1 once the user agrees.
        Dim sSource As String = TestApp.TestFolder("clash-source")
        For Each sName As String In New String() {"a.jpg", "b.jpg"}
            Samples.MakeJpeg(Path.Combine(sSource, sName), 40, 30, Color.Plum, New Date(2022, 2, 2, 9, 15, 0))
        Next
        UI.Show(sSource)
        UI.SelectFiles("a.jpg", "b.jpg")
        Dim sTarget As String = CabinetFolder("Clash")
        Post(Sub() UI.Click(fMain, "btnFileImagesLarge"))
        Dim dlg As frmFileDialog = FileDialog()
        TestApp.OnUI(Sub()
                         dlg._optDest_0.Checked = True
                         dlg._optMoveCopy_1.Checked = True
                         dlg.optRenamePattern.Checked = True
                         dlg.txtImageRename.Text = "%Y%M%D-%H%N"
                     End Sub)
        Dim iAsked As Integer = TestApp.Messages.Count
        FileNow(dlg)
        Assert.Equal(New String() {"20220202-0915-1.jpg", "20220202-0915.jpg"}, Names(sTarget))
        ' Asked once to copy and once about the clash.
        Assert.Equal(2, TestApp.Messages.Count - iAsked)
    End Sub

    <Fact()> Public Sub DroppingImagesOnACabinetFolderFilesThem()
        Dim sOutside As String = TestApp.TestFolder("dropped")
        Dim sFile As String = Samples.MakeJpeg(Path.Combine(sOutside, "card.jpg"), 40, 30, Color.Teal, New Date(2019, 7, 4, 12, 0, 0))
        Dim sTarget As String = CabinetFolder("Dropped")
        Post(Sub() Drop(sTarget, sFile))
        Dim dlg As frmFileDialog = FileDialog()
        Assert.Equal(New Object() {"card.jpg"}, TestApp.OnUI(Function() dlg.lstSourceFiles.Items.Cast(Of Object).ToArray()))
        TestApp.OnUI(Sub()
                         dlg._optDest_0.Checked = True
                         dlg._optMoveCopy_0.Checked = True
                         dlg.optRenamePattern.Checked = True
                         dlg.txtImageRename.Text = "%F_%Y%M%D"
                     End Sub)
        FileNow(dlg)
        ' The file was not in the catalog: its capture date is read from the file itself.
        Assert.Equal(New String() {"card_20190704.jpg"}, Names(sTarget))
        Assert.False(File.Exists(sFile))
    End Sub

    <Fact()> Public Sub DroppingAFolderOnAnotherMovesItAndTheCatalogFollows()
        ' A catalogued folder whose name starts with the moved one's stays where it is.
        Dim sSibling As String = Path.Combine(Source("Shoot Drop 2", 1), "DSC_0011.jpg")
        Assert.True(WaitFor(Function() UI.Cataloged(sSibling) IsNot Nothing))
        Dim sShoot As String = Source("Shoot Drop", 1)
        UI.SelectFiles("DSC_0011.jpg")
        UI.Click(fMain, "btnPriority2")
        Dim sTarget As String = CabinetFolder("Archive")
        TestApp.MessageAnswer = DialogResult.Yes
        Try
            TestApp.OnUI(Sub() Drop(sTarget, sShoot))
        Finally
            TestApp.MessageAnswer = DialogResult.OK
        End Try
        Dim sMoved As String = Path.Combine(sTarget, "Shoot Drop", "DSC_0011.jpg")
        Assert.True(File.Exists(sMoved))
        Assert.False(Directory.Exists(sShoot))
        Assert.Equal(2, UI.Cataloged(sMoved).Priority)
        Assert.NotNull(UI.Cataloged(sSibling))

        ' A second folder of that name can't go there: it stays, and so do its catalog rows.
        Source("Shoot Drop", 2)
        UI.SelectFiles("DSC_0012.jpg")
        UI.Click(fMain, "btnPriority3")
        TestApp.MessageAnswer = DialogResult.Yes
        Try
            TestApp.OnUI(Sub() Drop(sTarget, sShoot))
        Finally
            TestApp.MessageAnswer = DialogResult.OK
        End Try
        Dim kept As imageDB.ImageMetaData = UI.Cataloged(Path.Combine(sShoot, "DSC_0012.jpg"))
        Assert.True(File.Exists(Path.Combine(sShoot, "DSC_0012.jpg")))
        Assert.NotNull(kept)
        Assert.Equal(3, kept.Priority)
    End Sub

    <Fact()> Public Sub NewFilingFolderAndCabinetMenuMakeFolders()
        Dim sParent As String = CabinetFolder("Parent")
        UI.Click(fMain, "btnNewFilingFolder")
        TestApp.Settle(300)
        Assert.True(Directory.Exists(Path.Combine(sParent, "New Folder")))
        ' The cabinet's own context menu: New Folder... on a folder.
        TestApp.OnUI(Sub() ContextMenu(sParent, "New Folder..."))
        TestApp.Settle(300)
        Assert.True(Directory.Exists(Path.Combine(sParent, "New Folder (2)")))
    End Sub

    <Fact()> Public Sub FileImagesHereFromTheCabinetMenuOpensTheDialogOnThatFolder()
        Source("here-source", 1)
        UI.SelectFiles("DSC_0011.jpg")
        Dim sTarget As String = CabinetFolder("Here")
        Post(Sub() ContextMenu(sTarget, "File Images here..."))
        Dim dlg As frmFileDialog = FileDialog()
        Assert.Equal(sTarget, TestApp.OnUI(Function() dlg._txtDestFolder_0.Text))
        TestApp.OnUI(Sub() dlg.CancelButton_Renamed.PerformClick())
    End Sub

    <Fact()> Public Sub CabinetRootsFavoritesHistoryAndRefresh()
        Dim cab As ctlFileCabinet = fMain.ctlFileImages
        Dim sPref As String = cab.PreferencesName
        Dim sOther As String = CabinetFolder("Other")
        Dim sFav As String = CabinetFolder("Favourite")
        Try
            UI.Click(cab, "btnShowFC")
            Assert.Equal(DP.dpSettings_Renamed.sFileCabinetDir, TestApp.OnUI(Function() cab.folderTree.RootFolder))
            Assert.Equal("FileCabinet", GetSetting(SPLicense.RegName, "Filing", sPref & "-ImageMode", ""))
            UI.Click(cab, "btnShowDrives")
            Assert.Equal("Drives", GetSetting(SPLicense.RegName, "Filing", sPref & "-ImageMode", ""))
            UI.Click(cab, "btnShowDesktop")
            Assert.Equal("Desktop", GetSetting(SPLicense.RegName, "Filing", sPref & "-ImageMode", ""))
            Assert.Equal("Desktop", TestApp.OnUI(Function() cab.folderTree.Controls.OfType(Of TreeView).First().Nodes(0).Text))

            ' Customize: tick a folder, apply; the list goes to <working>\<pref>.xml and Favorites
            ' shows only it.
            UI.Click(cab, "btnCustomize")
            Assert.True(TestApp.OnUI(Function() cab.folderTree.SelectNode(sFav, Nothing, False)))
            TestApp.OnUI(Sub() TickOnly(cab.folderTree.Controls.OfType(Of TreeView).First().Nodes, cab.folderTree.SelectedNode))
            UI.Click(cab, "btnCustomize")
            Dim sXml As String = Path.Combine(DP.dpSettings_Renamed.sWorkingDir, sPref & ".xml")
            Assert.Contains(sFav, File.ReadAllText(sXml))
            UI.Click(cab, "btnShowFavorites")
            Assert.Equal("Favorites", GetSetting(SPLicense.RegName, "Filing", sPref & "-ImageMode", ""))
            Assert.True(TestApp.OnUI(Function() cab.folderTree.SelectNode(sFav, Nothing, False)))
            Assert.False(TestApp.OnUI(Function() cab.folderTree.SelectNode(sOther, Nothing, False)))

            ' Double-clicking a folder shows it and puts it in History; History shows it again.
            Dim sShown As String = Source("history", 1)
            UI.Click(cab, "btnShowFC")
            Assert.True(TestApp.OnUI(Function() cab.folderTree.SelectNode(sFav, Nothing, False)))
            Samples.MakeJpeg(Path.Combine(sFav, "fav.jpg"), 30, 20, Color.Gold, Now)
            TestApp.OnUI(Sub() GetType(Control).GetMethod("OnDoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(cab.folderTree, New Object() {EventArgs.Empty}))
            TestApp.Settle(1000)
            Assert.Equal(New String() {"fav.jpg"}, UI.Shown())
            UI.Show(sShown)
            TestApp.OnUI(Sub() cab.btnHistoryList.ItemIndex = cab.btnHistoryList.Strings.IndexOf(sFav))
            UI.Click(cab, "btnHistoryList")
            TestApp.Settle(1000)
            Assert.Equal(New String() {"fav.jpg"}, UI.Shown())

            ' Refresh picks up a folder made outside the program.
            Directory.CreateDirectory(Path.Combine(sFav, "Later"))
            UI.Click(cab, "btnRefresh")
            Assert.True(TestApp.OnUI(Function() cab.folderTree.SelectNode(Path.Combine(sFav, "Later"), Nothing, False)))
        Finally
            ' The cabinet starts on the Desktop root; leave it there.
            UI.Click(cab, "btnShowDesktop")
        End Try
    End Sub

    <Fact()> Public Sub ProjectLinkOpensItsFolderAndDeleteTrashesItAndTheLink()
        Dim sName As String = "Project " & Now.Ticks
        Dim link As DevExpress.XtraNavBar.NavBarItem = TestApp.OnUI(Function() Shoots.AddShoot(sName, False))
        Dim sShoot As String = Path.Combine(DP.dpSettings_Renamed.sShootDir, sName)
        Samples.MakeJpeg(Path.Combine(sShoot, "s1.jpg"), 40, 30, Color.Navy, Now)
        TestApp.OnUI(Sub() fMain.cProjects.ActiveGroup = fMain.cProjects.Groups(0))
        TestApp.Settle(300)

        ProjectMouse(sName, MouseButtons.Left)
        TestApp.Settle(1500)
        Assert.Equal(New String() {"s1.jpg"}, UI.Shown())

        TestApp.MessageAnswer = DialogResult.Yes
        Try
            Post(Sub() ProjectMouse(sName, MouseButtons.Right))
            TestApp.Settle(500)
            TestApp.OnUI(Sub() CType(GetType(frmMain).GetProperty("cmnuProjectDelete", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(fMain, Nothing), MenuItem).PerformClick())
            TestApp.Settle(500)
        Finally
            TestApp.MessageAnswer = DialogResult.OK
        End Try
        Assert.False(Directory.Exists(sShoot))
        Assert.True(Directory.Exists(Path.Combine(UI.TrashFiles(), sName)))
        Assert.DoesNotContain(sName, TestApp.OnUI(Function() fMain.cProjects.Groups(0).ItemLinks.Select(Function(l) l.Caption).ToArray()))
    End Sub

    ''' <summary>Ticks only the given node of the tree, as the user does in Customize.</summary>
    Private Shared Sub TickOnly(ByVal nodes As TreeNodeCollection, ByVal keep As TreeNode)
        For Each n As TreeNode In nodes
            n.Checked = n Is keep
            TickOnly(n.Nodes, keep)
        Next
    End Sub

    <Fact()> Public Sub BackupsOlderThanTheSetDaysAreOfferedForDeletionAtStart()
        Dim sArchives As String = TestApp.TestFolder("archives")
        Dim sOld As String = Path.Combine(sArchives, "Card 2020")
        Dim sRecent As String = Path.Combine(sArchives, "Card Recent")
        Directory.CreateDirectory(sOld)
        Directory.CreateDirectory(sRecent)
        ' The old backup's two images are catalogued, and so is one in a recent backup whose name
        ' starts with the old one's.
        Dim sSibling As String = Path.Combine(sArchives, "Card 2020b")
        Directory.CreateDirectory(sSibling)
        For Each sFile As String In New String() {Path.Combine(sOld, "a.jpg"), Path.Combine(sOld, "b.jpg"), Path.Combine(sSibling, "c.jpg")}
            FindTests.Catalog(Samples.MakeJpeg(sFile, 64, 48, Color.Red, New Date(2020, 5, 1)), "")
        Next
        Directory.SetLastWriteTime(sOld, Now.AddDays(-40))
        SaveSetting(SPLicense.RegName, "Settings", "image_backup_folder", sArchives)
        SaveSetting(SPLicense.RegName, "Settings", "BackupDays", "30")
        TestApp.MessageAnswer = DialogResult.Yes
        Try
            ' The Projects bar is filled as the main window starts (InitBar).
            TestApp.OnUI(Sub() GetType(frmMain).GetMethod("InitBar", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(fMain, Nothing))
        Finally
            TestApp.MessageAnswer = DialogResult.OK
            SaveSetting(SPLicense.RegName, "Settings", "BackupDays", "0")
        End Try
        Assert.False(Directory.Exists(sOld))
        Assert.True(Directory.Exists(sRecent))
        ' The deleted backup's images leave the catalog; the other backup's image stays.
        Dim sql As String = "select count(*) from Images where FullPath like @p and GCRecord is null"
        Assert.Equal(0, New SqliteProbe().Count(sql, Path.Combine(sOld, "%")))
        Assert.Equal(1, New SqliteProbe().Count(sql, Path.Combine(sSibling, "%")))
        Dim links As String() = TestApp.OnUI(Function() fMain.cProjects.Groups(fMain.DP_GROUP_ARCHIVES).ItemLinks.Select(Function(l) l.Caption).ToArray())
        Assert.Contains("Card Recent", links)
        Assert.DoesNotContain("Card 2020", links)
    End Sub

    ''' <summary>Drops files or folders on a cabinet folder, as the tree raises it.</summary>
    Private Shared Sub Drop(ByVal sOnto As String, ByVal ParamArray sPaths() As String)
        Dim tree As SkySoftware.FolderViewControl.FolderView = fMain.ctlFileImages.folderTree
        tree.SelectNode(sOnto, Nothing, False)
        Dim data As New DataObject(DataFormats.FileDrop, sPaths)
        Dim handler As [Delegate] = CType(GetType(SkySoftware.FolderViewControl.FolderView).GetField("FolderViewDragDrop", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(tree), [Delegate])
        handler.DynamicInvoke(tree, New SkySoftware.FolderViewControl.FolderViewDragDropEventArgs(data, tree.SelectedNode))
    End Sub

    ''' <summary>Picks an entry the cabinet adds to a folder's right-click menu.</summary>
    Private Shared Sub ContextMenu(ByVal sFolder As String, ByVal sCaption As String)
        Dim tree As SkySoftware.FolderViewControl.FolderView = fMain.ctlFileImages.folderTree
        tree.SelectNode(sFolder, Nothing, False)
        Dim menu As New SkySoftware.FolderViewControl.ShellMenu
        Dim popup As [Delegate] = CType(GetType(SkySoftware.FolderViewControl.FolderView).GetField("PopupContextMenu", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(tree), [Delegate])
        popup.DynamicInvoke(tree, New SkySoftware.FolderViewControl.PopupContextMenuEventArgs(menu))
        Assert.NotNull(menu.FindItem(sCaption))
        Dim chosen As [Delegate] = CType(GetType(SkySoftware.FolderViewControl.FolderView).GetField("CustomContextMenuItemSelect", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(tree), [Delegate])
        chosen.DynamicInvoke(tree, New SkySoftware.FolderViewControl.FolderViewCustomContextMenuItemSelectEventArgs(sCaption, tree.SelectedNode))
    End Sub

    ''' <summary>A mouse press (and click) on the Projects bar's link with this caption.</summary>
    Private Shared Sub ProjectMouse(ByVal sCaption As String, ByVal button As MouseButtons)
        Dim list As ListBox = fMain.cProjects.Controls.OfType(Of ListBox).First()
        Dim index As Integer = -1
        For i As Integer = 0 To list.Items.Count - 1
            If list.Items(i).ToString = sCaption Then index = i
        Next
        Assert.True(index >= 0, "No link: " & sCaption)
        Dim r As Rectangle = list.GetItemRectangle(index)
        Dim e As New MouseEventArgs(button, 1, r.X + 5, r.Y + r.Height \ 2, 0)
        GetType(Control).GetMethod("OnMouseDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(list, New Object() {e})
        GetType(Control).GetMethod("OnMouseClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(list, New Object() {e})
    End Sub
End Class
End Namespace
