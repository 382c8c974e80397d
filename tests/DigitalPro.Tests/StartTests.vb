Namespace DigitalPro
''' <summary>
''' The start behind the licence builds the main window with its panes.
''' </summary>
Public Class StartTests
    <Fact()> Public Sub MainWindowShowsWithItsPanes()
        TestApp.Start()
        Dim shown As Boolean = TestApp.OnUI(Function() fMain.Visible)
        Assert.True(shown)
        ' The light table, file cabinet and image info panes are built and held by the window.
        Assert.NotNull(TestApp.OnUI(Function() CObj(fMain.ctlFileImages)))
        Assert.NotNull(frmMain.pubImages.ImgList)
    End Sub
End Class
End Namespace
