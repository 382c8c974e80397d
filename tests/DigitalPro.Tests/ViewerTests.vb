Imports System.Reflection

Namespace DigitalPro
<Collection("Program")> Public Class ViewerTests

    Private Shared Function PixelAt(ByVal img As Atalasoft.Imaging.AtalaImage, ByVal x As Integer, ByVal y As Integer) As Color
        Using bmp As Bitmap = img.ToBitmap()
            Return Color.FromArgb(bmp.GetPixel(x, y).ToArgb())
        End Using
    End Function

    Private Shared Function PreviewPixel() As Color
        Return TestApp.OnUI(Function() PixelAt(fMain.comImagePreview.Image, fMain.comImagePreview.Image.Width \ 2, fMain.comImagePreview.Image.Height \ 2))
    End Function

    ''' <summary>Shows a folder holding one solid-colour TIFF and selects it.</summary>
    Private Shared Sub PreviewSolid(ByVal sName As String, ByVal fill As Color)
        Dim sDir As String = TestApp.TestFolder(sName)
        Samples.MakeTiff(Path.Combine(sDir, "solid.tif"), 64, 48, fill)
        OpenInCabinet(sDir)
        SelectOnly("solid.tif")
        Assert.Equal(fill.ToArgb(), PreviewPixel().ToArgb())
    End Sub

    ' Job 3: View > Show Histogram counts the preview's pixels: a solid colour fills one bin of
    ' each channel, drawn full height, and nothing else. The window shows each selected image's
    ' histogram at once.
    <Fact()> Public Sub HistogramCountsThePreviewPixels()
        Dim sDir As String = TestApp.TestFolder("Histogram")
        Samples.MakeTiff(Path.Combine(sDir, "a.tif"), 64, 48, Color.FromArgb(200, 100, 50))
        Samples.MakeTiff(Path.Combine(sDir, "b.tif"), 64, 48, Color.FromArgb(30, 220, 140))
        OpenInCabinet(sDir)
        SelectOnly("a.tif")

        UiClick(fMain, "btnShowHistogram")

        Assert.Equal("Histogram, Average Red: 200, Green: 100, Blue: 50", TestApp.OnUI(Function() fMain.dockHistogram.Text))
        HistogramOnScreen(Color.FromArgb(200, 100, 50), 170)
        SelectOnly("b.tif")
        HistogramOnScreen(Color.FromArgb(30, 220, 140), 200)
    End Sub

    ''' <summary>
    ''' Reads the histogram window from the screen: bin i is drawn at x = i/255 of the width,
    ''' from the bottom up. Each channel of fill reaches the top; the column of bin blank is black.
    ''' </summary>
    Private Shared Sub HistogramOnScreen(ByVal fill As Color, ByVal blank As Integer)
        TestApp.OnUI(Sub()
                         Dim r As Rectangle = fMain.cHistoViewer.RectangleToScreen(fMain.cHistoViewer.ClientRectangle)
                         Using shot As New Bitmap(r.Width, r.Height), g As Graphics = Graphics.FromImage(shot)
                             g.CopyFromScreen(r.Location, Point.Empty, r.Size)
                             Dim at As Func(Of Integer, Integer, Integer) = Function(i, y) shot.GetPixel(CInt(i / 255 * r.Width) + 1, y).ToArgb()
                             Assert.Equal(Color.Red.ToArgb(), at(fill.R, 2))
                             Assert.Equal(Color.Green.ToArgb(), at(fill.G, 2))
                             Assert.Equal(Color.Blue.ToArgb(), at(fill.B, 2))
                             Assert.Equal(Color.Black.ToArgb(), at(blank, 2))
                             Assert.Equal(Color.Black.ToArgb(), at(blank, r.Height - 2))
                         End Using
                     End Sub)
    End Sub

    ' Image > Show Preview with only 4 stops of light clips the preview below 42 and above 225.
    <Fact()> Public Sub FourStopsClipsShadowsAndHighlights()
        PreviewSolid("Four Stops", Color.FromArgb(30, 100, 240))

        UiClick(fMain, "btnShowPreviewwithonly4stopsofLight")

        Assert.Equal(Color.FromArgb(0, 100, 255).ToArgb(), PreviewPixel().ToArgb())
    End Sub

    ' A right click on the preview stretches its levels to black and white.
    <Fact()> Public Sub RightClickAutoLevelsThePreview()
        Dim sDir As String = TestApp.TestFolder("Auto Levels")
        Using bmp As New Bitmap(64, 32, Imaging.PixelFormat.Format24bppRgb), g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.FromArgb(60, 60, 60))
            g.FillRectangle(New SolidBrush(Color.FromArgb(180, 180, 180)), 32, 0, 32, 32)
            bmp.Save(Path.Combine(sDir, "grey.tif"), Imaging.ImageFormat.Tiff)
        End Using
        OpenInCabinet(sDir)
        SelectOnly("grey.tif")

        TestApp.OnUI(Sub() GetType(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(fMain.comImagePreview, New Object() {New MouseEventArgs(MouseButtons.Right, 1, 10, 10, 0)}))

        TestApp.OnUI(Sub()
                         Dim img As Atalasoft.Imaging.AtalaImage = fMain.comImagePreview.Image
                         Assert.Equal(Color.Black.ToArgb(), PixelAt(img, img.Width \ 4, img.Height \ 2).ToArgb())
                         Assert.Equal(Color.White.ToArgb(), PixelAt(img, img.Width * 3 \ 4, img.Height \ 2).ToArgb())
                     End Sub)
    End Sub

    ' The eyedropper: the mouse over the preview shows that pixel's values in the status bar.
    <Fact()> Public Sub EyedropperShowsThePixelUnderTheMouse()
        PreviewSolid("Eyedropper", Color.FromArgb(7, 77, 177))

        TestApp.OnUI(Sub()
                         Dim viewer As Control = fMain.comImagePreview
                         GetType(Control).GetMethod("OnMouseMove", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(viewer, New Object() {New MouseEventArgs(MouseButtons.None, 0, viewer.Width \ 2, viewer.Height \ 2, 0)})
                     End Sub)
        TestApp.Settle(200)

        Assert.Equal("R: 007 G: 077 B: 177", StatusText("StatusRight"))
    End Sub

    ' Edit > Color Correction: ICC turns colour management on for the preview and is kept;
    ' Soft Proof without a printer profile leaves it as it was; Off turns it off.
    <Fact()> Public Sub ColorCorrectionModes()
        PreviewSolid("Color Correction", Color.FromArgb(90, 120, 150))

        UiClick(fMain, "btnColorMgmtMonitor")
        Assert.True(TestApp.OnUI(Function() fMain.comImagePreview.ColorManage))
        Assert.Equal("ICC", GetSetting(SPLicense.RegName, "ICC", "ColorCorrectMode", ""))
        dpSettings_Renamed.sICC_PRINTER = ""
        UiClick(fMain, "btnColorMgmtProof")
        Assert.Equal("ICC", dpSettings_Renamed.sColorCorrect)
        UiClick(fMain, "btnColorMgmtOff")
        Assert.False(TestApp.OnUI(Function() fMain.comImagePreview.ColorManage))
        Assert.Equal("Off", GetSetting(SPLicense.RegName, "ICC", "ColorCorrectMode", ""))
    End Sub

    ' A file dropped on the Side-by-Side pane is shown there.
    <Fact()> Public Sub FileDroppedOnSideBySideIsShown()
        Dim sDir As String = TestApp.TestFolder("Side By Side")
        Dim sFile As String = Samples.MakeTiff(Path.Combine(sDir, "dropped.tif"), 40, 30, Color.Orange)

        TestApp.OnUI(Sub()
                         Dim pane As Atalasoft.Imaging.WinControls.WorkspaceViewer = CType(fMain.GetType().GetProperty("cFloatViewerPicture", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(fMain, Nothing), Atalasoft.Imaging.WinControls.WorkspaceViewer)
                         Dim drop As New DragEventArgs(New DataObject(DataFormats.FileDrop, New String() {sFile}), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)
                         GetType(Control).GetMethod("OnDragDrop", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(pane, New Object() {drop})
                         Assert.Equal(Color.Orange.ToArgb(), PixelAt(pane.Image, 20, 15).ToArgb())
                         Assert.Equal("dropped.tif", CType(fMain.GetType().GetProperty("dockSBS", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(fMain, Nothing), Control).Text)
                     End Sub)
    End Sub

    ' Job 4: Image > Slideshow opens the full-size viewer at the selected image, and Next and
    ' Previous step through the light table's images.
    <Fact()> Public Sub SlideshowStepsThroughTheImages()
        Dim sDir As String = TestApp.TestFolder("Slideshow")
        Samples.MakeTiff(Path.Combine(sDir, "1st.tif"), 90, 60, Color.Red)
        Samples.MakeTiff(Path.Combine(sDir, "2nd.tif"), 90, 60, Color.Lime)
        Samples.MakeTiff(Path.Combine(sDir, "3rd.tif"), 90, 60, Color.Blue)
        UiClick(fMain, "btnNameAZ")
        OpenInCabinet(sDir)
        SelectOnly("2nd.tif")

        TestApp.Messages.Clear()
        UiClick(fMain, "btnViewSlideshow")
        Dim viewer As frmImagePreview = TestApp.OnUI(Function() fMain.fImagePreview)
        Dim shown = Function() TestApp.OnUI(Function()
                                               Dim img As Atalasoft.Imaging.AtalaImage = viewer.ctlImageViewer.Image
                                               Return viewer.Text & " " & PixelAt(img, img.Width \ 2, img.Height \ 2).Name
                                           End Function)
        Assert.True(TestApp.OnUI(Function() viewer.Visible))
        Assert.Equal("Viewing: 2nd.tif, # 2 of 3 ff00ff00", shown())

        UiClick(viewer, "btnBarNext")
        Assert.Equal("Viewing: 3rd.tif, # 3 of 3 ff0000ff", shown())
        UiClick(viewer, "btnBarPrevious")
        UiClick(viewer, "btnBarPrevious")
        Assert.Equal("Viewing: 1st.tif, # 1 of 3 ffff0000", shown())

        TestApp.OnUI(Sub() viewer.Close())

        ' A double-click on the selected thumbnail opens the viewer at that image as well.
        SelectOnly("3rd.tif")
        TestApp.OnUI(Sub()
                         Dim grid As AxIMGLISTLib.AxImgList = frmMain.pubImages.ImgList
                         GetType(AxIMGLISTLib.AxImgList).GetMethod("RaiseOnCellLMouseDblClk", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grid, New Object() {grid, New AxIMGLISTLib._DImgListEvents_CellLMouseDblClkEvent(CellOfTitle("3rd.tif"), 0)})
                     End Sub)
        viewer = TestApp.OnUI(Function() fMain.fImagePreview)
        Assert.True(TestApp.OnUI(Function() viewer.Visible))
        Assert.Equal("Viewing: 3rd.tif, # 3 of 3 ff0000ff", shown())
        ' The bar layout saved when the viewer closed loads again without an error box.
        Assert.Empty(TestApp.Messages)
        TestApp.OnUI(Sub() viewer.Close())
    End Sub

    ''' <summary>Opens the viewer on two large TIFFs with none selected.</summary>
    Private Shared Function ViewTwo(ByVal sName As String) As frmImagePreview
        Dim sDir As String = TestApp.TestFolder(sName)
        Samples.MakeTiff(Path.Combine(sDir, "1.tif"), 1600, 1200, Color.Red)
        Samples.MakeTiff(Path.Combine(sDir, "2.tif"), 1600, 1200, Color.Lime)
        UiClick(fMain, "btnNameAZ")
        OpenInCabinet(sDir)
        TestApp.OnUI(Sub() frmMain.pubImages.ClearSelected())
        UiClick(fMain, "btnViewSlideshow")
        Return TestApp.OnUI(Function() fMain.fImagePreview)
    End Function

    ' In the viewer, Zoom shows the image at actual size and back; Compare keeps the image
    ' shown beside the next ones, and Keep replaces it.
    <Fact()> Public Sub ZoomCompareAndKeep()
        Dim v As frmImagePreview = ViewTwo("Compare")
        Assert.True(TestApp.OnUI(Function() v.ctlImageViewer.Zoom) < 1)
        UiClick(v, "btnZoomActual")
        Assert.Equal(1.0, TestApp.OnUI(Function() v.ctlImageViewer.Zoom))
        UiClick(v, "btnZoomActual")
        Assert.True(TestApp.OnUI(Function() v.ctlImageViewer.Zoom) < 1)

        UiClick(v, "btnCompare")
        Assert.True(TestApp.OnUI(Function() v.ctlCompareViewer.Visible))
        Assert.Equal("Keeper: 1.tif", TestApp.OnUI(Function() v.ctlSplitContainer.Panel2.Text))
        UiClick(v, "btnBarNext")
        Assert.Equal(Color.Lime.ToArgb(), TestApp.OnUI(Function() PixelAt(v.ctlImageViewer.Image, 5, 5)).ToArgb())
        Assert.Equal(Color.Red.ToArgb(), TestApp.OnUI(Function() PixelAt(v.ctlCompareViewer.Image, 5, 5)).ToArgb())
        UiClick(v, "btnKeepImage")
        Assert.Equal("Keeper: 2.tif", TestApp.OnUI(Function() v.ctlSplitContainer.Panel2.Text))
        Assert.Equal(Color.Lime.ToArgb(), TestApp.OnUI(Function() PixelAt(v.ctlCompareViewer.Image, 5, 5)).ToArgb())
        UiClick(v, "btnCompare")
        TestApp.OnUI(Sub() v.Close())
    End Sub

    ' The timed slideshow advances by itself and starts again after the last image; the keys
    ' step back and forth, Esc stops the show and closes the viewer.
    <Fact()> Public Sub TimedSlideshowAndKeys()
        Dim v As frmImagePreview = ViewTwo("Timed")
        Dim press = Sub(k As Keys) TestApp.OnUI(Sub() GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(v, New Object() {New KeyEventArgs(k)}))
        press(Keys.N)
        Assert.Equal("Viewing: 2.tif, # 2 of 2", TestApp.OnUI(Function() v.Text))
        press(Keys.Left)
        Assert.Equal("Viewing: 1.tif, # 1 of 2", TestApp.OnUI(Function() v.Text))

        Dim sAdvance As String = GetSetting(SPLicense.RegName, "Settings", "SlideshowTimerAdvance", "10")
        SaveSetting(SPLicense.RegName, "Settings", "SlideshowTimerAdvance", "1")
        Try
            UiClick(v, "btnStartSlideshow")
            ' Each caption stays a second; the wait only allows for a slow machine.
            Assert.True(WaitFor(Function() TestApp.OnUI(Function() v.Text) = "Viewing: 2.tif, # 2 of 2"))
            Assert.True(WaitFor(Function() TestApp.OnUI(Function() v.Text) = "Viewing: 1.tif, # 1 of 2"))
        Finally
            SaveSetting(SPLicense.RegName, "Settings", "SlideshowTimerAdvance", sAdvance)
        End Try
        press(Keys.Escape)
        Assert.False(TestApp.OnUI(Function() v.ctlImageTimer.Enabled))
        Assert.False(TestApp.OnUI(Function() v.Visible))
    End Sub
End Class
End Namespace
