Namespace DigitalPro
''' <summary>
''' The start behind the licence builds the main window with its panes.
''' </summary>
<Collection("Program")> Public Class StartTests
    <Fact()> Public Sub MainWindowShowsWithItsPanes()
        Assert.True(TestApp.OnUI(Function() fMain.Visible))
        ' The light table, the file cabinet and the catalog session are built and held by the window.
        Assert.NotNull(TestApp.OnUI(Function() CObj(fMain.ctlFileImages)))
        Assert.NotNull(frmMain.pubImages.ImgList)
        Assert.NotNull(DPDB.dbSession)
    End Sub
End Class
End Namespace
