Imports System.Reflection

Namespace DigitalPro
''' <summary>
''' Acting on the images of the light table (priority, rename, delete, rotate, lossless
''' transforms, wallpaper, thumbnails, copy, mail, explore, audio notes), each run from the
''' program's own menu items on a folder of sample images.
''' </summary>
<Collection("Program")> Public Class ImageActionTests

    ''' <summary>A folder of n sample JPEGs img1.jpg ... shown in the light table.</summary>
    Private Shared Function Folder(ByVal sName As String, ByVal n As Integer) As String
        Dim sDir As String = TestApp.TestFolder(sName)
        For i As Integer = 1 To n
            Samples.MakeJpeg(Path.Combine(sDir, "img" & i & ".jpg"), 120, 80, Color.SteelBlue, New Date(2021, 3, i, 10, 0, 0))
        Next
        UI.Show(sDir)
        Return sDir
    End Function

    <Fact()> Public Sub PriorityFromMenuAndKeysIsCatalogedColouredAndFiltered()
        Dim sDir As String = Folder("priority", 3)
        UI.SelectFiles("img1.jpg")
        UI.Click(fMain, "btnPriority1")
        UI.SelectFiles("img3.jpg")
        UI.Key(Keys.S)
        Assert.Equal(1, UI.Cataloged(Path.Combine(sDir, "img1.jpg")).Priority)
        Assert.Equal(5, UI.Cataloged(Path.Combine(sDir, "img3.jpg")).Priority)
        ' The caption of a tagged cell takes the priority's colour: red for 1, green for 5.
        Assert.Equal(ColorTranslator.ToOle(Color.Red), UI.CellColour("img1.jpg"))
        Assert.Equal(0, UI.CellColour("img2.jpg"))
        Assert.Equal(ColorTranslator.ToOle(Color.Green), UI.CellColour("img3.jpg"))

        ' Show Priority leaves only the tagged images; switched off, all come back.
        Post(Sub() UI.Click(fMain.cLightTable, "btnShowPriority"))
        UI.ConfirmWarning()
        TestApp.Settle(1500)
        Assert.Equal(New String() {"img1.jpg", "img3.jpg"}, UI.Shown())
        UI.Click(fMain.cLightTable, "btnShowPriority")
        TestApp.Settle(1500)
        Assert.Equal(3, UI.Shown().Length)

        ' C clears the priority again.
        UI.SelectFiles("img3.jpg")
        UI.Key(Keys.C)
        Assert.Equal(0, UI.Cataloged(Path.Combine(sDir, "img3.jpg")).Priority)

        ' The full-size viewer (F5) sets it from its status bar.
        UI.SelectFiles("img2.jpg")
        UI.Click(fMain, "btnViewSlideshow")
        Dim viewer As frmImagePreview = TestApp.OnUI(Function() Application.OpenForms.OfType(Of frmImagePreview).First(Function(f) f.Visible))
        UI.Click(viewer, "btnPriority7")
        TestApp.OnUI(Sub() viewer.Close())
        Assert.Equal(7, UI.Cataloged(Path.Combine(sDir, "img2.jpg")).Priority)
    End Sub

    <Fact()> Public Sub RenameOneImageMovesFileCatalogAndCell()
        Dim sDir As String = Folder("rename", 2)
        UI.SelectFiles("img1.jpg")
        UI.Click(fMain, "btnPriority3")
        Post(Sub() UI.Click(fMain, "btnRenameImage"))
        UI.Answer("Rename Image", "sunset")
        TestApp.Settle(500)
        Dim sNew As String = Path.Combine(sDir, "sunset.jpg")
        Assert.True(File.Exists(sNew))
        Assert.False(File.Exists(Path.Combine(sDir, "img1.jpg")))
        ' The catalog record travelled with the file and the cell points at the new name.
        Assert.Equal(3, UI.Cataloged(sNew).Priority)
        Assert.Equal(New String() {"img2.jpg", "sunset.jpg"}, UI.Shown())
    End Sub

    <Fact()> Public Sub BatchRenameNumbersFromPrefixAndKeepsTheSequenceInDpinfo()
        Dim sDir As String = Folder("batchrename", 3)
        TestApp.MessageAnswer = DialogResult.Yes
        Try
            Post(Sub() UI.Click(fMain, "btnToolsAutoRenameimages"))
            UI.Answer("Input Image Prefix", "Trip_")
            UI.Answer("Input Sequence Number", "0098")
            TestApp.Settle(1500)
        Finally
            TestApp.MessageAnswer = DialogResult.OK
        End Try
        ' Nothing was selected, so every image was renamed; the number keeps its four digits.
        Assert.Equal(New String() {"Trip_0098.jpg", "Trip_0099.jpg", "Trip_0100.jpg"}, _
                     Directory.GetFiles(sDir, "*.jpg").Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f).ToArray())
        Dim sInfo As String = Path.Combine(sDir, "dpinfo.txt")
        Assert.Equal("0101", iniCode.iniKeyGet(sInfo, "Filing", "SequenceNumber", ""))
        Assert.Equal("Trip_", iniCode.iniKeyGet(sInfo, "Filing", "Prefix", ""))
        Assert.Equal(3, UI.Shown().Length)
    End Sub

    <Fact()> Public Sub BatchRenameSkipsPrefixedNamesAndStepsOverTakenNumbers()
        ' A second run offers the stored prefix and number; names that already carry the prefix
        ' stay, and a number already used in the folder (any extension) is stepped over.
        Dim sDir As String = TestApp.TestFolder("batchrename2")
        Samples.MakeJpeg(Path.Combine(sDir, "Trip_0001.jpg"), 60, 40, Color.Olive, Now)
        Samples.MakeJpeg(Path.Combine(sDir, "new.jpg"), 60, 40, Color.Olive, Now)
        File.WriteAllText(Path.Combine(sDir, "Ren_0005.txt"), "x")
        iniCode.iniKeySet(Path.Combine(sDir, "dpinfo.txt"), "Filing", "Prefix", "Ren_")
        iniCode.iniKeySet(Path.Combine(sDir, "dpinfo.txt"), "Filing", "SequenceNumber", "0005")
        UI.Show(sDir)
        Dim offered As New List(Of String)
        TestApp.MessageAnswer = DialogResult.Yes
        Try
            Post(Sub() UI.Click(fMain, "btnToolsAutoRenameimages"))
            offered.Add(UI.Answer("Input Image Prefix", "Trip_"))
            offered.Add(UI.Answer("Input Sequence Number", Nothing))
            TestApp.Settle(1500)
        Finally
            TestApp.MessageAnswer = DialogResult.OK
        End Try
        Assert.Equal(New String() {"Ren_", "0005"}, offered.ToArray())
        Assert.True(File.Exists(Path.Combine(sDir, "Trip_0001.jpg")))
        Assert.True(File.Exists(Path.Combine(sDir, "Trip_0005.jpg")))
        Assert.Equal("0006", iniCode.iniKeyGet(Path.Combine(sDir, "dpinfo.txt"), "Filing", "SequenceNumber", ""))
    End Sub

    <Fact()> Public Sub DeleteGoesToTrashOrForGoodAndAltTakesOnlyTheRaw()
        Dim sDir As String = Folder("delete", 3)
        File.WriteAllBytes(Path.Combine(sDir, "img2.nef"), New Byte(99) {})
        Dim sTrash As String = UI.TrashFiles()
        Dim bRecycle As Boolean = DP.dpSettings_Renamed.bUseRecycleBin
        Dim bRaw As Boolean = DP.dpSettings_Renamed.bJPEGRaw
        TestApp.MessageAnswer = DialogResult.Yes
        Try
            DP.dpSettings_Renamed.bUseRecycleBin = True
            UI.SelectFiles("img1.jpg")
            UI.Click(fMain.cLightTable, "btnImageDelete")
            TestApp.Settle(500)
            Assert.False(File.Exists(Path.Combine(sDir, "img1.jpg")))
            Assert.True(File.Exists(Path.Combine(sTrash, "img1.jpg")))
            Assert.Equal(New String() {"img2.jpg", "img3.jpg"}, UI.Shown())

            ' Alt+Delete (the handler passes bRawOnly) takes the raw twin and leaves the JPEG.
            DP.dpSettings_Renamed.bJPEGRaw = True
            UI.SelectFiles("img2.jpg")
            TestApp.OnUI(Sub() frmMain.pubImages.DeleteSelected(True, True))
            Assert.True(File.Exists(Path.Combine(sDir, "img2.jpg")))
            Assert.False(File.Exists(Path.Combine(sDir, "img2.nef")))
            Assert.True(File.Exists(Path.Combine(sTrash, "img2.nef")))

            DP.dpSettings_Renamed.bUseRecycleBin = False
            UI.Show(sDir)
            UI.SelectFiles("img3.jpg")
            UI.Click(fMain.cLightTable, "btnImageDelete")
            TestApp.Settle(500)
            Assert.False(File.Exists(Path.Combine(sDir, "img3.jpg")))
            Assert.False(File.Exists(Path.Combine(sTrash, "img3.jpg")))
        Finally
            TestApp.MessageAnswer = DialogResult.OK
            DP.dpSettings_Renamed.bUseRecycleBin = bRecycle
            DP.dpSettings_Renamed.bJPEGRaw = bRaw
        End Try
    End Sub

    <Fact()> Public Sub RotateTurnsThumbnailPreviewAndTag()
        Dim sDir As String = Folder("rotate", 1)
        Dim sFile As String = Path.Combine(sDir, "img1.jpg")
        UI.SelectFiles("img1.jpg")
        UI.Click(fMain.cLightTable, "btnRotateRight")
        TestApp.Settle(500)
        ' The file itself is untouched; the preview is turned and the rotation is recorded.
        Using b As New Bitmap(sFile)
            Assert.Equal(120, b.Width)
        End Using
        Dim sPreview As String = dpImaging.PreviewPath(sFile)
        Using b As New Bitmap(New MemoryStream(File.ReadAllBytes(sPreview)))
            Assert.True(b.Height > b.Width)
        End Using
        Assert.NotEqual(0, UI.Cataloged(sFile).Rotation)
    End Sub

    <Fact()> Public Sub LosslessTransformTurnsTheFileAndTrashesTheOriginal()
        Dim sDir As String = TestApp.TestFolder("lossless")
        Dim sFile As String = Samples.MakeJpeg(Path.Combine(sDir, "wide.jpg"), 64, 32, Color.Maroon, New Date(2021, 5, 1))
        UI.Show(sDir)
        UI.SelectFiles("wide.jpg")
        UI.Click(fMain.cLightTable, "btnRotateRight")
        TestApp.Settle(300)
        TestApp.MessageAnswer = DialogResult.Yes
        Try
            UI.Click(fMain, "btnJPEGClockwise")
            TestApp.Settle(500)
        Finally
            TestApp.MessageAnswer = DialogResult.OK
        End Try
        Using b As New Bitmap(New MemoryStream(File.ReadAllBytes(sFile)))
            Assert.Equal(32, b.Width)
            Assert.Equal(64, b.Height)
        End Using
        ' The untouched original is in the trash, and the orientation tag is back to 0.
        Using b As New Bitmap(New MemoryStream(File.ReadAllBytes(Path.Combine(UI.TrashFiles(), "wide.jpg"))))
            Assert.Equal(64, b.Width)
        End Using
        Assert.Equal(0, UI.Cataloged(sFile).Rotation)
        ' No temporary copy is left beside it.
        Assert.Equal(New String() {sFile}, Directory.GetFiles(sDir, "*.jpg"))

        ' Rotate original to match Thumbnail turns each file as its thumbnail was turned, right or left
        ' (the left half, red, ends on top after a right turn), and the preview stays portrait with it.
        Dim sMatchDir As String = TestApp.TestFolder("lossless-match")
        For Each sTurn As String In New String() {"Right", "Left"}
            Using b As New Bitmap(64, 32), g As Graphics = Graphics.FromImage(b)
                g.Clear(Color.Blue) : g.FillRectangle(Brushes.Red, 0, 0, 32, 32)
                b.Save(Path.Combine(sMatchDir, sTurn & ".jpg"), Imaging.ImageFormat.Jpeg)
            End Using
        Next
        UI.Show(sMatchDir)
        For Each sTurn As String In New String() {"Right", "Left"}
            Dim sTurned As String = Path.Combine(sMatchDir, sTurn & ".jpg")
            UI.SelectFiles(sTurn & ".jpg")
            UI.Click(fMain.cLightTable, "btnRotate" & sTurn)
            TestApp.Settle(300)
            UI.Click(fMain, "btnJPEGMatchOriginal")
            TestApp.Settle(500)
            Using b As New Bitmap(New MemoryStream(File.ReadAllBytes(sTurned)))
                Assert.Equal(New Size(32, 64), b.Size)
                Assert.Equal(sTurn = "Right", b.GetPixel(16, 4).R > 128)
            End Using
            Using b As New Bitmap(New MemoryStream(File.ReadAllBytes(dpImaging.PreviewPath(sTurned))))
                Assert.True(b.Height > b.Width)
            End Using
        Next
    End Sub

    <Fact()> Public Sub MiscellaneousActionsReachWallpaperThumbnailsCopyMailAndExplorer()
        Dim sDir As String = Folder("misc", 2)
        Dim sFile As String = Path.Combine(sDir, "img1.jpg")
        UI.Show(sDir)
        Dim sPath As String = Environment.GetEnvironmentVariable("PATH")
        Dim sLog As String = UI.FakePrograms("gsettings", "xdg-email", "xdg-open")
        Try
            UI.SelectFiles("img1.jpg")

            UI.Click(fMain, "btnSetAsWallpaper")
            Dim sWall As String = Path.Combine(DP.dpSettings_Renamed.sPreviewDir, "wallpaper.bmp")
            Assert.True(File.Exists(sWall))

            Dim sPreview As String = dpImaging.PreviewPath(sFile)
            If File.Exists(sPreview) Then File.Delete(sPreview)
            TestApp.MessageAnswer = DialogResult.Yes
            Try
                UI.Click(fMain, "btnRecreateThumbnail")
            Finally
                TestApp.MessageAnswer = DialogResult.OK
            End Try
            TestApp.Settle(1000)
            Assert.True(File.Exists(sPreview))

            Dim sCopy As String = Path.Combine(TestApp.TestFolder("misc-copy"), "copy.jpg")
            Post(Sub() UI.Click(fMain, "btnFileCopyImage"))
            UI.SaveAs(sCopy)
            TestApp.Settle(300)
            Assert.True(File.Exists(sCopy))

            UI.Click(fMain, "btnMailImages")
            UI.Click(fMain.cLightTable, "btnLayoutWindowsFolder")
            TestApp.Settle(1500)
            Dim sRan As String = File.ReadAllText(sLog)
            Assert.Contains("gsettings set org.gnome.desktop.background picture-uri file://" & sWall, sRan)
            Assert.Contains("xdg-email", sRan)
            Assert.Contains("--attach " & sFile, sRan)
            Assert.Contains("xdg-open " & sDir, sRan)
        Finally
            Environment.SetEnvironmentVariable("PATH", sPath)
        End Try
    End Sub
End Class

''' <summary>
''' What the tests do as a user would: click menu items of the program's bars, answer its
''' prompts, and read back the light table and the catalog.
''' </summary>
Friend NotInheritable Class UI
    Private Const Members As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic

    ''' <summary>Clicks a bar item on the UI thread and waits for its handler.</summary>
    Friend Shared Sub Click(ByVal owner As Object, ByVal sName As String)
        Dim barItem As DevExpress.XtraBars.BarItem = BarItemOf(owner, sName)
        TestApp.OnUI(Sub() barItem.PerformClick())
    End Sub

    ''' <summary>
    ''' Presses a key with the light table's grid focused: the main window previews it (KeyPreview)
    ''' before the grid does.
    ''' </summary>
    Friend Shared Sub Key(ByVal k As Keys)
        TestApp.OnUI(Sub()
                         CType(frmMain.pubImages.ImgList, Control).Focus()
                         GetType(Control).GetMethod("OnKeyDown", Members).Invoke(fMain, New Object() {New KeyEventArgs(k)})
                     End Sub)
    End Sub

    ''' <summary>Shows a folder in the light table and waits until its cells are there.</summary>
    Friend Shared Sub Show(ByVal sDir As String)
        Dim n As Integer = New DirectoryInfo(sDir).GetFiles().Count(Function(f) dpImaging.IsImageFile(f.Name) = dpImaging.eImageType.dp_image)
        TestApp.OnUI(Sub() frmMain.pubImages.DisplayFolder(sDir, True, True, True))
        Dim until As Date = Now.AddSeconds(20)
        Do While TestApp.OnUI(Function() CInt(frmMain.pubImages.ImgList.CellTotal)) <> n AndAlso Now < until
            TestApp.Settle(200)
        Loop
        TestApp.Settle(500)
    End Sub

    ''' <summary>The cell showing a file of this name, or -1.</summary>
    Friend Shared Function CellOf(ByVal sName As String) As Integer
        Return Array.IndexOf(Shown(True), sName)
    End Function

    ''' <summary>Selects the cells of these files, and only them.</summary>
    Friend Shared Sub SelectFiles(ByVal ParamArray sNames() As String)
        Dim cells As Integer() = sNames.Select(Function(n) CellOf(n)).ToArray()
        TestApp.OnUI(Sub()
                         frmMain.pubImages.SelectCells(-1, 0, False)
                         For Each i As Integer In cells
                             frmMain.pubImages.SelectCells(CShort(i), 1, False)
                         Next
                     End Sub)
    End Sub

    ''' <summary>File names of the cells, in name order (or, with bCellOrder, in cell order).</summary>
    Friend Shared Function Shown(Optional ByVal bCellOrder As Boolean = False) As String()
        Dim names As String() = TestApp.OnUI(Function()
                                                 Dim l As New List(Of String)
                                                 For i As Short = 0 To CShort(frmMain.pubImages.ImgList.CellTotal - 1)
                                                     l.Add(Path.GetFileName(frmMain.pubImages.ImgList.GetCellUserString(i)))
                                                 Next
                                                 Return l.ToArray()
                                             End Function)
        If Not bCellOrder Then Array.Sort(names, StringComparer.Ordinal)
        Return names
    End Function

    ''' <summary>The caption background (OLE colour) the thumbnail grid paints for a file's cell.</summary>
    Friend Shared Function CellColour(ByVal sName As String) As Integer
        Dim grid As Object = frmMain.pubImages.ImgList.GetOcx()
        Dim cells As IList = CType(grid.GetType.GetField("cells", Members).GetValue(grid), IList)
        Dim cell As Object = cells(CellOf(sName))
        Return CInt(cell.GetType.GetField("TextBackground").GetValue(cell))
    End Function

    ''' <summary>The catalog record of a file, read afresh from the catalog.</summary>
    Friend Shared Function Cataloged(ByVal sFile As String) As imageDB.ImageMetaData
        Return TestApp.OnUI(Function()
                                Dim s As New DevExpress.Xpo.Session(DPDB.dbSession.DataLayer)
                                Return CType(s.FindObject(GetType(imageDB.ImageMetaData), New DevExpress.Data.Filtering.BinaryOperator("FullPath", LCase(sFile))), imageDB.ImageMetaData)
                            End Function)
    End Function

    ''' <summary>The form with this caption once it is open.</summary>
    Friend Shared Function WaitForm(ByVal sTitle As String) As Form
        Dim until As Date = Now.AddSeconds(20)
        Do
            Dim f As Form = TestApp.OnUI(Function() Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.Visible AndAlso x.Text = sTitle))
            If f IsNot Nothing Then Return f
            If Now > until Then Throw New TimeoutException("No window: " & sTitle)
            Threading.Thread.Sleep(100)
        Loop
    End Function

    ''' <summary>Types into the prompt with this title and presses OK; returns the text it offered.</summary>
    Friend Shared Function Answer(ByVal sTitle As String, ByVal sText As String) As String
        Dim f As Form = WaitForm(sTitle)
        Return TestApp.OnUI(Function()
                                Dim box As TextBox = f.Controls.OfType(Of TextBox).First()
                                Dim sOffered As String = box.Text
                                If sText IsNot Nothing Then box.Text = sText
                                CType(f.AcceptButton, Button).PerformClick()
                                Return sOffered
                            End Function)
    End Function

    ''' <summary>Presses OK in the program's warning (frmWarning) once it is open.</summary>
    Friend Shared Sub ConfirmWarning()
        Dim until As Date = Now.AddSeconds(20)
        Dim f As frmWarning = Nothing
        Do While f Is Nothing
            f = TestApp.OnUI(Function() Application.OpenForms.OfType(Of frmWarning).FirstOrDefault(Function(x) x.Visible))
            If Now > until Then Throw New TimeoutException("No warning")
            Threading.Thread.Sleep(100)
        Loop
        TestApp.OnUI(Sub() f.btnOkay.PerformClick())
    End Sub

    ''' <summary>Answers the save dialog that is open with a file name.</summary>
    Friend Shared Sub SaveAs(ByVal sFile As String)
        Dim until As Date = Now.AddSeconds(20)
        Dim dlg As Form = Nothing
        Do While dlg Is Nothing
            dlg = TestApp.OnUI(Function() Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.Visible AndAlso x.GetType.Name = "DialogForm"))
            If Now > until Then Throw New TimeoutException("No file dialog")
            Threading.Thread.Sleep(100)
        Loop
        TestApp.OnUI(Sub() FillFileDialog(dlg, sFile))
    End Sub

    ''' <summary>The trash's files folder (XDG) the recycle bin stand-in moves files to.</summary>
    Friend Shared Function TrashFiles() As String
        Dim sData As String = Environment.GetEnvironmentVariable("XDG_DATA_HOME")
        If sData Is Nothing OrElse sData = "" Then sData = Path.Combine(Environment.GetEnvironmentVariable("HOME"), ".local/share")
        Return Path.Combine(sData, "Trash/files")
    End Function

    ''' <summary>
    ''' Puts programs of these names first on the PATH; each writes its name and arguments as a
    ''' line into the returned log file, so the test sees what the program started.
    ''' </summary>
    Friend Shared Function FakePrograms(ByVal ParamArray sNames() As String) As String
        Dim sBin As String = TestApp.TestFolder("fakebin")
        Dim sLog As String = Path.Combine(sBin, "ran.log")
        File.WriteAllText(sLog, "")
        For Each sName As String In sNames
            Dim sScript As String = Path.Combine(sBin, sName)
            File.WriteAllText(sScript, "#!/bin/sh" & vbLf & "echo """ & sName & " $*"" >> '" & sLog & "'" & vbLf)
            Process.Start("chmod", "+x '" & sScript & "'").WaitForExit()
        Next
        Environment.SetEnvironmentVariable("PATH", sBin & ":" & Environment.GetEnvironmentVariable("PATH"))
        Return sLog
    End Function
End Class
End Namespace
