Imports System.Reflection

Namespace DigitalPro
''' <summary>
''' Drives the light table as a user does: a folder double-clicked in the file cabinet, the items
''' of the menus and bars clicked (the catalog-sort warning answered OK), and reads back what the
''' light table shows.
''' </summary>
Friend Module ViewUi
    ''' <summary>Clicks the item on the UI thread and waits, answering the catalog warning with OK.</summary>
    Friend Sub UiClick(ByVal owner As Object, ByVal sName As String)
        Dim target As DevExpress.XtraBars.BarItem = TestApp.OnUI(Function() BarItemOf(owner, sName))
        Dim done As New Threading.ManualResetEvent(False)
        fMain.BeginInvoke(New Action(Sub()
                                         Try
                                             ' As a click on one of its menu or bar entries does.
                                             target.PerformClick()
                                         Finally
                                             done.Set()
                                         End Try
                                     End Sub))
        Dim until As Date = Now.AddSeconds(30)
        While Not done.WaitOne(100)
            If Now > until Then Throw New TimeoutException(sName & " did not return")
            TestApp.OnUI(Sub()
                             For Each f As Form In New ArrayList(Application.OpenForms)
                                 If TypeOf f Is frmWarning AndAlso f.Visible Then CType(f, frmWarning).btnOkay.PerformClick()
                             Next
                         End Sub)
        End While
        TestApp.Settle(200)
    End Sub

    ''' <summary>Double-clicks the folder in the file cabinet and waits until every cell has its thumbnail.</summary>
    Friend Sub OpenInCabinet(ByVal sDir As String)
        Dim cabinet As ctlFileCabinet = TestApp.OnUI(Function() fMain.ctlFileImages)
        ' A cabinet rooted elsewhere is first switched to show the desktop.
        If Not TestApp.OnUI(Function() cabinet.folderTree.SelectNode(sDir, Nothing, True)) Then UiClick(cabinet, "btnShowDesktop")
        TestApp.OnUI(Sub()
                         Dim folders As SkySoftware.FolderViewControl.FolderView = cabinet.folderTree
                         Assert.True(folders.SelectNode(sDir, Nothing, True), "the cabinet finds " & sDir)
                         Dim tree As Control = folders.Controls(0)
                         GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(tree, New Object() {EventArgs.Empty})
                     End Sub)
        WaitForThumbnails()
    End Sub

    Friend Sub WaitForThumbnails()
        Dim until As Date = Now.AddSeconds(20)
        Do
            TestApp.Settle(200)
        Loop Until Now > until OrElse TestApp.OnUI(Function()
                                                       Dim il = frmMain.pubImages.ImgList
                                                       For i As Short = 0 To CShort(il.CellTotal - 1)
                                                           If Not il.HasImage(i) Then Return False
                                                       Next
                                                       Return True
                                                   End Function)
    End Sub

    ''' <summary>The file names of the cells, in the light table's order.</summary>
    Friend Function CellTitles() As String()
        Return TestApp.OnUI(Function()
                                Dim names As New List(Of String)
                                For i As Integer = 0 To frmMain.pubImages.ImgList.CellTotal - 1
                                    names.Add(frmMain.pubImages.GetImageObject(i).sTitle)
                                Next
                                Return names.ToArray()
                            End Function)
    End Function

    Friend Function CellOfTitle(ByVal sTitle As String) As Short
        Return CShort(Array.IndexOf(CellTitles(), sTitle))
    End Function

    ''' <summary>The caption lines the grid shows under a cell.</summary>
    Friend Function CellCaption(ByVal cell As Integer) As String
        Return TestApp.OnUI(Function()
                                Dim grid As Object = frmMain.pubImages.ImgList.GetOcx()
                                Dim cells As IList = CType(grid.GetType().GetField("cells", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(grid), IList)
                                Dim c As Object = cells(cell)
                                Return CStr(c.GetType().GetField("Caption").GetValue(c))
                            End Function)
    End Function

    ''' <summary>Selects one cell as a click on it does.</summary>
    Friend Sub SelectOnly(ByVal sTitle As String)
        Dim cell As Short = CellOfTitle(sTitle)
        TestApp.OnUI(Sub() frmMain.pubImages.SelectCells(cell, 1, True))
        TestApp.Settle(300)
    End Sub

    Friend Function StatusText(ByVal sPanel As String) As String
        Return TestApp.OnUI(Function() BarItemOf(fMain, sPanel).Caption)
    End Function

    ''' <summary>
    ''' The middle of the glyph's place on the cell, in the grid's own coordinates, as the grid
    ''' lays it out (the light table puts each glyph at the position of its number); Nothing while
    ''' the cell shows no picture for that glyph.
    ''' </summary>
    Friend Function GlyphPoint(ByVal cell As Integer, ByVal glyph As clImgView.GlyphNumber) As Point?
        Const flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
        Return TestApp.OnUI(Function()
                                Dim grid As Object = frmMain.pubImages.ImgList.GetOcx()
                                Dim c As Object = CType(grid.GetType().GetField("cells", flags).GetValue(grid), IList)(cell)
                                Dim box As Rectangle = CType(grid.GetType().GetMethod("CellBounds", flags).Invoke(grid, New Object() {cell}), Rectangle)
                                Dim picture As New Rectangle(box.X, box.Y, frmMain.pubImages.ImgList.CellWidth, frmMain.pubImages.ImgList.CellHeight)
                                For Each place As KeyValuePair(Of Short, Rectangle) In CType(grid.GetType().GetMethod("GlyphPlaces", flags).Invoke(grid, New Object() {c, picture}), IEnumerable)
                                    If place.Key = glyph Then Return New Point?(New Point(place.Value.X + place.Value.Width \ 2, place.Value.Y + place.Value.Height \ 2))
                                Next
                                Return New Point?()
                            End Function)
    End Function

    ''' <summary>A left click at the point, sent to the grid as the window system's button messages.</summary>
    Friend Sub ClickGrid(ByVal p As Point)
        TestApp.OnUI(Sub()
                         Dim grid As Control = CType(frmMain.pubImages.ImgList.GetOcx(), Control)
                         Dim wndProc As MethodInfo = GetType(Control).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance)
                         ' WM_LBUTTONDOWN with MK_LBUTTON, then WM_LBUTTONUP; the point packed as y:x.
                         wndProc.Invoke(grid, New Object() {Message.Create(grid.Handle, &H201, New IntPtr(1), New IntPtr(p.Y << 16 Or p.X))})
                         wndProc.Invoke(grid, New Object() {Message.Create(grid.Handle, &H202, IntPtr.Zero, New IntPtr(p.Y << 16 Or p.X))})
                     End Sub)
    End Sub
End Module

<Collection("Program")> Public Class LightTableTests

    ' Job 1: a folder double-clicked in the file cabinet fills the light table.
    <Fact()> Public Sub FolderFromCabinetShowsThumbnailsCaptionsAndCatalogData()
        Dim sDir As String = TestApp.TestFolder("Browse Folder")
        Samples.MakeJpeg(Path.Combine(sDir, "dune.jpg"), 160, 120, Color.Red, New Date(2021, 5, 1, 10, 0, 0))
        Samples.MakeJpeg(Path.Combine(sDir, "surf.jpg"), 160, 120, Color.Blue, New Date(2021, 5, 2, 10, 0, 0))
        Samples.MakeTiff(Path.Combine(sDir, "map.tif"), 100, 50, Color.White)
        UiClick(fMain, "btnNameAZ")

        OpenInCabinet(sDir)

        Assert.Equal(New String() {"dune.jpg", "map.tif", "surf.jpg"}, CellTitles())
        TestApp.OnUI(Sub()
                         Dim il = frmMain.pubImages.ImgList
                         For i As Short = 0 To 2
                             Assert.True(il.HasImage(i), "thumbnail in cell " & i)
                         Next
                         Assert.EndsWith("in folder: " & sDir, fMain.Text)
                         ' Catalog data for each cell: the capture date from the EXIF block.
                         Assert.Equal(New Date(2021, 5, 2, 10, 0, 0), frmMain.pubImages.GetImageObject(2).Meta.CaptureDate)
                     End Sub)
        Assert.Contains("dune", CellCaption(0))
        Assert.Contains("NIKON D2X", CellCaption(0))
        Assert.Contains("Refreshing folder: " & sDir, StatusText("LeftStatus"))
        ' The previews go to the preview cache, never beside the images, so a refresh finds the
        ' same three images.
        Assert.Empty(Directory.GetFiles(sDir, "*.CMP"))
        Assert.NotEmpty(Directory.GetFiles(dpSettings_Renamed.sPreviewDir, "dune.CMP", SearchOption.AllDirectories))
        UiClick(fMain, "btnViewRefresh")
        WaitForThumbnails()
        Assert.Equal(New String() {"dune.jpg", "map.tif", "surf.jpg"}, CellTitles())

        ' With a subfolder cataloged too, the folder shown again still finds its own images in the
        ' catalog: the cells show their catalog data at once, before the thumbnails come.
        Dim sSub As String = Path.Combine(sDir, "zone")
        Directory.CreateDirectory(sSub)
        Samples.MakeJpeg(Path.Combine(sSub, "cove.jpg"), 60, 40, Color.Green, New Date(2021, 5, 3, 10, 0, 0))
        OpenInCabinet(sSub)
        Dim sFirstCaption As String = TestApp.OnUI(Function()
                                                        Dim folders As SkySoftware.FolderViewControl.FolderView = fMain.ctlFileImages.folderTree
                                                        Assert.True(folders.SelectNode(sDir, Nothing, True))
                                                        GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(folders.Controls(0), New Object() {EventArgs.Empty})
                                                        Return CellCaption(0)
                                                    End Function)
        WaitForThumbnails()
        Assert.Equal(New String() {"dune.jpg", "map.tif", "surf.jpg"}, CellTitles())
        Assert.Contains("NIKON D2X", sFirstCaption)
    End Sub

    ' The cabinet's History list shows an earlier folder again.
    <Fact()> Public Sub HistoryListReturnsToAnEarlierFolder()
        Dim sFirst As String = TestApp.TestFolder("History One")
        Samples.MakeJpeg(Path.Combine(sFirst, "early.jpg"), 60, 40, Color.Teal, New Date(2020, 1, 1))
        Dim sSecond As String = TestApp.TestFolder("History Two")
        Samples.MakeJpeg(Path.Combine(sSecond, "late.jpg"), 60, 40, Color.Navy, New Date(2020, 1, 1))
        OpenInCabinet(sFirst)
        OpenInCabinet(sSecond)
        Assert.Equal(New String() {"late.jpg"}, CellTitles())

        Dim cabinet As ctlFileCabinet = TestApp.OnUI(Function() fMain.ctlFileImages)
        TestApp.OnUI(Sub() cabinet.btnHistoryList.ItemIndex = cabinet.btnHistoryList.Strings.IndexOf(sFirst))
        UiClick(cabinet, "btnHistoryList")
        WaitForThumbnails()

        Assert.Equal(New String() {"early.jpg"}, CellTitles())
        Assert.EndsWith("in folder: " & sFirst, TestApp.OnUI(Function() fMain.Text))
    End Sub

    ' A shoot's link in the Projects pane shows that shoot's folder.
    <Fact()> Public Sub ProjectsLinkShowsItsFolder()
        Dim link As DevExpress.XtraNavBar.NavBarItemLink = TestApp.OnUI(Function()
                                                                           Dim item As DevExpress.XtraNavBar.NavBarItem = Shoots.AddShoot("Light Table Shoot", False)
                                                                           For Each l As DevExpress.XtraNavBar.NavBarItemLink In fMain.cProjects.Groups(0).ItemLinks
                                                                               If l.Item Is item Then Return l
                                                                           Next
                                                                           Return Nothing
                                                                       End Function)
        Dim sDir As String = Path.Combine(dpSettings_Renamed.sShootDir, "Light Table Shoot")
        Try
            Samples.MakeJpeg(Path.Combine(sDir, "shot.jpg"), 60, 40, Color.Purple, New Date(2020, 1, 1))
            TestApp.OnUI(Sub()
                             Dim bar As DevExpress.XtraNavBar.NavBarControl = fMain.cProjects
                             bar.GetType().GetMethod("ClickLink", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(bar, New Object() {link})
                         End Sub)
            WaitForThumbnails()

            Assert.Equal(New String() {"shot.jpg"}, CellTitles())
            Assert.Equal("Folder: Light Table Shoot", TestApp.OnUI(Function() CType(fMain.GetType().GetProperty("dockProjects", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(fMain, Nothing), Control).Text))
        Finally
            TestApp.OnUI(Sub() link.Dispose())
            Directory.Delete(sDir, True)
        End Try
    End Sub

    ''' <summary>
    ''' Four images whose names, file dates, capture dates and priorities each give a different
    ''' order.
    ''' </summary>
    Private Function ArrangeFolder(ByVal sName As String) As String
        Dim sDir As String = TestApp.TestFolder(sName)
        Dim t As Date = New Date(2022, 1, 1, 12, 0, 0)
        File.SetLastWriteTime(Samples.MakeJpeg(Path.Combine(sDir, "b.jpg"), 80, 60, Color.Red, New Date(2020, 1, 1)), t.AddHours(1))
        File.SetLastWriteTime(Samples.MakeJpeg(Path.Combine(sDir, "d.jpg"), 80, 60, Color.Green, New Date(2020, 3, 1)), t)
        File.SetLastWriteTime(Samples.MakeTiff(Path.Combine(sDir, "c.tif"), 80, 60, Color.Blue), t.AddHours(2))
        File.SetLastWriteTime(Samples.MakeJpeg(Path.Combine(sDir, "a.jpg"), 80, 60, Color.Gray, New Date(2020, 2, 1)), t.AddHours(3))
        OpenInCabinet(sDir)
        ' Priorities a=3, b=2, c=1 by Image > Set Priority on each selected image; d has none.
        For Each pair In New String()() {New String() {"a.jpg", "btnPriority3"}, New String() {"b.jpg", "btnPriority2"}, New String() {"c.tif", "btnPriority1"}}
            SelectOnly(pair(0))
            UiClick(fMain, pair(1))
        Next
        TestApp.OnUI(Sub() frmMain.pubImages.ClearSelected())
        Return sDir
    End Function

    ' Job 2: each sort of View > Sort by reorders the light table as its name says.
    <Fact()> Public Sub EachViewSortReordersAsNamed()
        ArrangeFolder("Arrange View")

        UiClick(fMain, "btnNameZA")
        Assert.Equal(New String() {"d.jpg", "c.tif", "b.jpg", "a.jpg"}, CellTitles())
        UiClick(fMain, "btnNameAZ")
        Assert.Equal(New String() {"a.jpg", "b.jpg", "c.tif", "d.jpg"}, CellTitles())
        UiClick(fMain, "btnDateOldestFirst")
        Assert.Equal(New String() {"d.jpg", "b.jpg", "c.tif", "a.jpg"}, CellTitles())
        UiClick(fMain, "btnDateNewestFirst")
        Assert.Equal(New String() {"a.jpg", "c.tif", "b.jpg", "d.jpg"}, CellTitles())
        UiClick(fMain, "btnSortCaptureDate")
        Assert.Equal(New String() {"d.jpg", "a.jpg", "b.jpg", "c.tif"}, CellTitles())
        UiClick(fMain, "btnSortPriority")
        Assert.Equal(New String() {"c.tif", "b.jpg", "a.jpg", "d.jpg"}, CellTitles())
        ' The chosen sort is kept for the next start.
        Assert.Equal(CInt(clImgView.SortOrderValue.SORT_PRIORITY_DESCENDING), CInt(Val(GetSetting(SPLicense.RegName, "Settings", "LightTableSort", ""))))
    End Sub

    ' A folder first shown by a catalog sort keeps the priorities set on it afterwards.
    <Fact()> Public Sub PriorityIsKeptOnAFolderFirstShownByACatalogSort()
        Dim sDir As String = TestApp.TestFolder("Priority Sorted")
        Samples.MakeJpeg(Path.Combine(sDir, "first.jpg"), 60, 40, Color.Red, New Date(2020, 1, 1))
        Samples.MakeJpeg(Path.Combine(sDir, "second.jpg"), 60, 40, Color.Blue, New Date(2020, 1, 1))
        UiClick(fMain, "btnSortPriority")
        OpenInCabinet(sDir)

        SelectOnly("second.jpg")
        UiClick(fMain, "btnPriority2")
        UiClick(fMain, "btnSortPriority")

        Assert.Equal(New String() {"second.jpg", "first.jpg"}, CellTitles())
        Assert.Equal(2, TestApp.OnUI(Function() frmMain.pubImages.GetImageObject(0).Meta.Priority))

        ' A folder first shown by capture date shows its files, none yet cataloged, under their own paths.
        Dim sNew As String = TestApp.TestFolder("Capture Sorted")
        Samples.MakeJpeg(Path.Combine(sNew, "first.jpg"), 60, 40, Color.Red, New Date(2020, 1, 1))
        UiClick(fMain, "btnSortCaptureDate")
        OpenInCabinet(sNew)
        Assert.Equal(Path.Combine(sNew, "first.jpg"), TestApp.OnUI(Function() frmMain.pubImages.GetImageObject(0).sFullPath))
        Assert.True(TestApp.OnUI(Function() frmMain.pubImages.ImgList.HasImage(0)))
    End Sub

    ' The light table's own bar sorts work on the catalog data of the images shown.
    <Fact()> Public Sub LightTableBarSortsUseCatalogData()
        ArrangeFolder("Arrange Bar")
        Dim lt As LightTable = TestApp.OnUI(Function() fMain.cLightTable)

        UiClick(lt, "btnSortZA")
        Assert.Equal(New String() {"d.jpg", "c.tif", "b.jpg", "a.jpg"}, CellTitles())
        UiClick(lt, "btnSortOldestFirst")
        Assert.Equal(New String() {"d.jpg", "b.jpg", "c.tif", "a.jpg"}, CellTitles())
        UiClick(lt, "btnSortDateNewest")
        Assert.Equal(New String() {"a.jpg", "c.tif", "b.jpg", "d.jpg"}, CellTitles())
        UiClick(lt, "btnSortCaptureDate")
        Assert.Equal(New String() {"d.jpg", "a.jpg", "b.jpg", "c.tif"}, CellTitles())
        UiClick(lt, "btnSortPriority")
        Assert.Equal(New String() {"c.tif", "b.jpg", "a.jpg", "d.jpg"}, CellTitles())
        UiClick(lt, "btnSortFileType")
        Assert.Equal("c.tif", CellTitles()(3))
    End Sub

    ' View > Group JPEG+RAW Together hides the RAW file of a JPEG+RAW pair, and only that one.
    <Fact()> Public Sub GroupingJpegAndRawHidesTheRawOfAPair()
        Dim sDir As String = TestApp.TestFolder("Jpeg Raw")
        Samples.MakeJpeg(Path.Combine(sDir, "pair.jpg"), 60, 40, Color.Red, New Date(2020, 1, 1))
        Samples.MakeTiff(Path.Combine(sDir, "pair.nef"), 60, 40, Color.Red)
        Samples.MakeTiff(Path.Combine(sDir, "single.nef"), 60, 40, Color.Blue)
        UiClick(fMain, "btnNameAZ")
        If dpSettings_Renamed.bJPEGRaw Then UiClick(fMain, "btnViewJPEGRAW")
        OpenInCabinet(sDir)
        Assert.Equal(New String() {"pair.jpg", "pair.nef", "single.nef"}, CellTitles())

        UiClick(fMain, "btnViewJPEGRAW")
        WaitForThumbnails()
        Assert.True(dpSettings_Renamed.bJPEGRaw)
        Assert.Equal(New String() {"pair.jpg", "single.nef"}, CellTitles())

        UiClick(fMain, "btnViewJPEGRAW")
        WaitForThumbnails()
        Assert.Equal(New String() {"pair.jpg", "pair.nef", "single.nef"}, CellTitles())
    End Sub

    ' The light table's layouts set how many cells a row holds and their shape; the caption
    ' lines chosen in View > Thumbnail Captions are shown under each cell.
    <Fact()> Public Sub LayoutsShapeTheCellsAndCaptionLinesAreShown()
        Dim sDir As String = TestApp.TestFolder("Layouts")
        For Each s In New String() {"l1", "l2", "l3"}
            Samples.MakeJpeg(Path.Combine(sDir, s & ".jpg"), 90, 60, Color.Maroon, New Date(2020, 1, 1))
        Next
        Dim before As Rectangle = TestApp.OnUI(Function() fMain.Bounds)
        ' A window wide enough to leave the light table room beside the side panes.
        TestApp.OnUI(Sub() fMain.Bounds = New Rectangle(0, 0, 1390, 990))
        Try
            OpenInCabinet(sDir)
            Dim lt As LightTable = TestApp.OnUI(Function() fMain.cLightTable)
            Dim cell = Function() TestApp.OnUI(Function() New Size(frmMain.pubImages.ImgList.CellWidth, frmMain.pubImages.ImgList.CellHeight))
            Dim tableWidth As Integer = TestApp.OnUI(Function() frmMain.pubImages.ImgList.Width)

            UiClick(lt, "btnLayoutSlide2x2")
            Assert.Equal(cell().Width, cell().Height)
            Assert.InRange(tableWidth \ cell().Width, 2, 2)
            Assert.Equal("2", GetSetting(SPLicense.RegName, "Options", "light_table_style", ""))
            UiClick(lt, "btnLayoutSlideVertical")
            Assert.Equal(CInt(1.5 * cell().Width), cell().Height)
            UiClick(lt, "btnLayoutPanorama")
            Assert.InRange(tableWidth \ cell().Width, 1, 1)
            Assert.Equal(Int(cell().Width * 0.25), CDbl(cell().Height))
            Assert.Equal("7", GetSetting(SPLicense.RegName, "Options", "light_table_style", ""))

            UiClick(fMain, "btnLightTableCaption3")
            WaitForThumbnails()
            Assert.Equal(3, TestApp.OnUI(Function() CInt(frmMain.pubImages.ImgList.CaptionLines)))
            Assert.Equal(4, CellCaption(0).Split(CChar(vbCr)).Length)
            UiClick(lt, "btnLayoutSlide5")
        Finally
            TestApp.OnUI(Sub() fMain.Bounds = before)
        End Try
    End Sub

    ' Select All, Clear Selection, Quick Pick and Go act on the cells shown.
    <Fact()> Public Sub SelectAllClearSelectionQuickPickAndGo()
        Dim sDir As String = TestApp.TestFolder("Select")
        For Each s In New String() {"one", "two", "three"}
            Samples.MakeJpeg(Path.Combine(sDir, s & ".jpg"), 60, 40, Color.Olive, New Date(2020, 1, 1))
        Next
        OpenInCabinet(sDir)

        UiClick(fMain, "btnEditSelectAll")
        Assert.Equal(3, TestApp.OnUI(Function() CInt(frmMain.pubImages.ImgList.NumSelectedCells)))
        Assert.Equal(3, frmMain.pubImages.mSelectedImages.Count)
        UiClick(fMain, "btnEditClearSelection")
        Assert.Equal(0, TestApp.OnUI(Function() CInt(frmMain.pubImages.ImgList.NumSelectedCells)))
        ' Quick Pick mode starts from an empty selection and ends when clicked again.
        SelectOnly("one.jpg")
        UiClick(fMain, "btnEditMooseMode")
        Assert.True(TestApp.OnUI(Function() frmMain.pubImages.ImgList.MooseMode))
        Assert.Equal(0, TestApp.OnUI(Function() CInt(frmMain.pubImages.ImgList.NumSelectedCells)))
        UiClick(fMain, "btnEditMooseMode")
        Assert.False(TestApp.OnUI(Function() frmMain.pubImages.ImgList.MooseMode))
        ' Go finds the cell by part of its name; a name not shown is not found.
        Assert.Equal(CInt(CellOfTitle("two.jpg")), TestApp.OnUI(Function() frmMain.pubImages.GotoImage("wo", "Contains")))
        Assert.Equal(-1, TestApp.OnUI(Function() frmMain.pubImages.GotoImage("four", "Contains")))
    End Sub

    ' Selecting a thumbnail shows that image in the preview, its data in the Image Info pane and
    ' the status bar.
    <Fact()> Public Sub SelectionUpdatesPreviewInfoAndStatus()
        Dim sDir As String = TestApp.TestFolder("Selection")
        Samples.MakeJpeg(Path.Combine(sDir, "first.jpg"), 120, 80, Color.Blue, New Date(2020, 1, 1))
        Samples.MakeTiff(Path.Combine(sDir, "second.tif"), 120, 80, Color.FromArgb(30, 160, 90))
        UiClick(fMain, "btnNameAZ")
        OpenInCabinet(sDir)

        SelectOnly("second.tif")

        TestApp.OnUI(Sub()
                         Dim img As clImage = frmMain.pubImages.GetImageObject(CellOfTitle("second.tif"))
                         Using bmp As Bitmap = fMain.comImagePreview.Image.ToBitmap()
                             Assert.Equal(Color.FromArgb(30, 160, 90).ToArgb(), bmp.GetPixel(bmp.Width \ 2, bmp.Height \ 2).ToArgb())
                         End Using
                         Assert.Equal("Previewing: second.tif", fMain.dockImagePreview.Text)
                         Assert.Same(img.Meta, fMain.CtlImageProperties1.gridDImages.SelectedObject)
                         Assert.Equal("Data for: second.tif", fMain.CtlImageProperties1.Text)
                     End Sub)
        Assert.Equal("Viewing: second.tif, # 2 of 2 images.", StatusText("LeftStatus"))
    End Sub

    ' An image's glyphs show on its cell; a click on the audio-note glyph plays the voice memo
    ' recorded beside the image.
    <Fact()> Public Sub ClickOnTheAudioGlyphPlaysTheVoiceMemo()
        Dim sDir As String = TestApp.TestFolder("Glyphs")
        Samples.MakeJpeg(Path.Combine(sDir, "memo.jpg"), 90, 60, Color.Olive, New Date(2020, 1, 1))
        Samples.MakeJpeg(Path.Combine(sDir, "quiet.jpg"), 90, 60, Color.Navy, New Date(2020, 1, 1))
        File.WriteAllBytes(Path.Combine(sDir, "memo.wav"), New Byte(43) {})
        OpenInCabinet(sDir)
        Dim memo As Short = CellOfTitle("memo.jpg")
        Assert.True(WaitFor(Function() GlyphPoint(memo, clImgView.GlyphNumber.glyph_exif).HasValue), "the EXIF glyph on the cataloged image")
        Assert.False(GlyphPoint(CellOfTitle("quiet.jpg"), clImgView.GlyphNumber.glyph_audio).HasValue)

        Dim sPath As String = Environment.GetEnvironmentVariable("PATH")
        Dim sLog As String = UI.FakePrograms("paplay")
        Try
            ClickGrid(GlyphPoint(memo, clImgView.GlyphNumber.glyph_audio).Value)
            Assert.True(WaitFor(Function() File.ReadAllText(sLog).Contains("paplay " & Path.Combine(sDir, "memo.wav"))), File.ReadAllText(sLog))
        Finally
            Environment.SetEnvironmentVariable("PATH", sPath)
        End Try
    End Sub

    ' A click on the GPS glyph opens Image Properties on its GPS tab, listing the image's GPS
    ' record; an image without GPS has no such glyph, and its GPS tab is empty.
    <Fact()> Public Sub ClickOnTheGpsGlyphListsTheImagesGpsData()
        Dim sDir As String = TestApp.TestFolder("GpsGlyph")
        Samples.MakeJpeg(Path.Combine(sDir, "paris.jpg"), 90, 60, Color.Olive, New Date(2020, 1, 1), bGps:=True)
        Samples.MakeJpeg(Path.Combine(sDir, "plain.jpg"), 90, 60, Color.Navy, New Date(2020, 1, 1))
        OpenInCabinet(sDir)
        Dim paris As Short = CellOfTitle("paris.jpg"), plain As Short = CellOfTitle("plain.jpg")
        Assert.True(WaitFor(Function() GlyphPoint(paris, clImgView.GlyphNumber.glyph_gps).HasValue), "the GPS glyph")
        Assert.False(GlyphPoint(plain, clImgView.GlyphNumber.glyph_gps).HasValue)

        Dim p As Point = GlyphPoint(paris, clImgView.GlyphNumber.glyph_gps).Value
        Post(Sub() ClickGrid(p))
        Dim props As frmImageProperties = EventTests.WaitForm(Of frmImageProperties)()
        TestApp.OnUI(Sub()
                         Assert.Equal(2, props.tabProperties.SelectedIndex)
                         Dim rows As New List(Of String)
                         For Each item As ListViewItem In props.lstGPS.Items
                             rows.Add(item.Text & "=" & item.SubItems(1).Text)
                         Next
                         Assert.Equal(New String() {"Latitude=48.8", "Longitude=2.3", "Altitude=35 ", "Satellites=7"}, rows.ToArray())
                         props.btnCancel.PerformClick()
                     End Sub)
        TestApp.Settle(300)

        p = GlyphPoint(plain, clImgView.GlyphNumber.glyph_exif).Value
        Post(Sub() ClickGrid(p))
        props = EventTests.WaitForm(Of frmImageProperties)()
        TestApp.OnUI(Sub()
                         Assert.Equal(0, props.lstGPS.Items.Count)
                         props.btnCancel.PerformClick()
                     End Sub)
    End Sub
End Class
End Namespace
