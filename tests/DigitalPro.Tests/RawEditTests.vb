Imports System.Reflection

Namespace DigitalPro
''' <summary>
''' Converting images through frmConvertRaw, and opening images in the configured
''' external editors.
''' </summary>
<Collection("Program")> Public Class RawEditTests

    ''' <summary>Shows the folder in the light table and waits for its cells.</summary>
    Friend Shared Sub ShowFolder(ByVal sFolder As String, ByVal iCells As Integer)
        TestApp.OnUI(Sub() frmMain.pubImages.DisplayFolder(sFolder, True, True, True))
        Dim waited As Integer = 0
        While TestApp.OnUI(Function() frmMain.pubImages.ImgList.CellTotal) < iCells AndAlso waited < 20000
            TestApp.Settle(200) : waited += 200
        End While
    End Sub

    ''' <summary>A shell script that appends its arguments, one line per start, to a file.</summary>
    Friend Shared Function Recorder(ByVal sFolder As String, ByVal sSeen As String) As String
        Dim sScript As String = Path.Combine(sFolder, "editor.sh")
        File.WriteAllText(sScript, "#!/bin/sh" & vbLf & "echo ""[$*]"" >> '" & sSeen & "'" & vbLf)
        Process.Start("chmod", "+x '" & sScript & "'").WaitForExit()
        Return sScript
    End Function

    Friend Shared Function WaitForFile(ByVal sFile As String) As String
        Dim waited As Integer = 0
        While Not File.Exists(sFile) AndAlso waited < 10000
            Threading.Thread.Sleep(100) : waited += 100
        End While
        Threading.Thread.Sleep(200)
        Return If(File.Exists(sFile), File.ReadAllText(sFile), "")
    End Function

    ''' <summary>
    ''' The light table's Edit > Editor 2 starts the program stored as EditorLocation2 with the
    ''' selected image, Edit Raw > Editor 2 with its RAW companion; Launch Application > Editor 2
    ''' starts it with no image.
    ''' </summary>
    <Fact()> Public Sub EditWithEditorTwoStartsItWithTheSelectedImage()
        Dim sDir As String = TestApp.TestFolder("edit")
        Dim sTools As String = TestApp.TestFolder("edit-tools")
        Dim sSeen As String = Path.Combine(sTools, "seen.txt")
        Samples.MakeJpeg(Path.Combine(sDir, "a.jpg"), 64, 48, Color.Red, New Date(2006, 5, 1))
        SaveSetting(DP.SPLicense.RegName, "Settings", "EditorLocation2", Recorder(sTools, sSeen))
        SaveSetting(DP.SPLicense.RegName, "Settings", "EditorName2", "Recorder")
        TestApp.OnUI(Sub() PSUtil.PS.InitEditor())
        ShowFolder(sDir, 1)
        TestApp.OnUI(Sub()
                         frmMain.pubImages.ImgList.SelectCell(0, 1)
                         Assert.Equal("Recorder", fMain.cLightTable.btnEditEditor2.Caption)
                         fMain.cLightTable.btnEditEditor2.PerformClick()
                     End Sub)
        Assert.Equal("[" & Path.Combine(sDir, "a.jpg") & "]", WaitForFile(sSeen).Trim())
        File.Delete(sSeen)
        ' Edit Raw opens the RAW file shot with the selected JPEG.
        File.WriteAllBytes(Path.Combine(sDir, "a.NEF"), New Byte() {0})
        TestApp.OnUI(Sub() fMain.cLightTable.btnImageEditRawEditor2.PerformClick())
        Assert.Equal("[" & Path.Combine(sDir, "a.NEF") & "]", WaitForFile(sSeen).Trim())
        File.Delete(sSeen)
        TestApp.OnUI(Sub() MainItem("btnLaunchEditor2").PerformClick())
        Assert.Equal("[0]", WaitForFile(sSeen).Trim())
    End Sub

    ''' <summary>
    ''' File > Convert Raw Images: with nothing selected the wizard takes every image of the light
    ''' table. Walked page by page (LZW TIFF, fit in 40 x 40 pixels, the first image as the "master",
    ''' another folder), it has Photoshop (a plain stand-in) open each RAW file's embedded preview
    ''' and the JPEG, resize them and save them in that folder.
    ''' </summary>
    <Fact()> Public Sub ConvertRawImagesWritesEachImageResizedWhereTheWizardSays()
        Dim sDir As String = TestApp.TestFolder("convert")
        Dim sOut As String = TestApp.TestFolder("convert-out")
        Samples.MakeRaw(Path.Combine(sDir, "a.nef"), 80, 60, Color.Red, New Date(2006, 5, 1))
        Samples.MakeRaw(Path.Combine(sDir, "b.nef"), 60, 80, Color.Blue, New Date(2006, 5, 1))
        Samples.MakeJpeg(Path.Combine(sDir, "c.jpg"), 100, 50, Color.Lime, New Date(2006, 5, 1))
        ShowFolder(sDir, 3)
        TestApp.OnUI(Sub() MainItem("btnToolConvertRaw").PerformClick())
        TestApp.Settle(300)
        Dim f As frmConvertRaw = TestApp.OnUI(Function() Application.OpenForms.OfType(Of frmConvertRaw)().First())
        TestApp.Messages.Clear()
        Try
            TestApp.OnUI(Sub()
                             Assert.Equal(3, f.lstImages.Items.Count)
                             NextButton(f.wizConvertRaw).PerformClick()
                             f.chkTIFF.Checked = True
                             f.chkTIFFLZW.Checked = True
                             f.chkResize.Checked = True
                             f.txtWidth.Text = "40"
                             f.txtHeight.Text = "40"
                             f.chkFirstImage.Checked = True
                             NextButton(f.wizConvertRaw).PerformClick()
                             f.chkOtherFolder.Checked = True
                             f.txtOtherFolder.Text = sOut
                             NextButton(f.wizConvertRaw).PerformClick()
                             Assert.Same(f.pgGo, f.wizConvertRaw.SelectedPage)
                             NextButton(f.wizConvertRaw).PerformClick()
                         End Sub)
            TestApp.Settle(300)
            TestApp.OnUI(Sub()
                             Assert.Same(f.pgEnd, f.wizConvertRaw.SelectedPage)
                             Assert.Equal("3 images converted.", f.lblCount.Text)
                             Assert.Equal("Images are available in: " & sOut, f.lblDest.Text)
                         End Sub)
            Assert.Empty(TestApp.Messages)
            For Each want As String() In {New String() {"a.tif", "40x30", "Red"}, New String() {"b.tif", "30x40", "Blue"}, New String() {"c.tif", "40x20", "Lime"}}
                Using img As New Bitmap(Path.Combine(sOut, want(0)))
                    Assert.Equal(want(1), img.Width & "x" & img.Height)
                    Assert.Equal(5, BitConverter.ToUInt16(img.GetPropertyItem(259).Value, 0))
                    Dim c As Color = img.GetPixel(img.Width \ 2, img.Height \ 2), fill As Color = Color.FromName(want(2))
                    Assert.True(Math.Abs(CInt(c.R) - fill.R) + Math.Abs(CInt(c.G) - fill.G) + Math.Abs(CInt(c.B) - fill.B) < 40, want(0) & ": " & c.ToString())
                End Using
            Next
        Finally
            TestApp.OnUI(Sub() f.Close())
        End Try
    End Sub

    ''' <summary>Image > Edit With: the desktop's opener gets the first selected image.</summary>
    <Fact()> Public Sub EditWithHandsTheImageToTheDesktopsOpener()
        Dim sDir As String = TestApp.TestFolder("editwith")
        Dim sBin As String = TestApp.TestFolder("editwith-bin")
        Dim sSeen As String = Path.Combine(sBin, "seen.txt")
        Samples.MakeJpeg(Path.Combine(sDir, "a.jpg"), 64, 48, Color.Red, New Date(2006, 5, 1))
        File.Move(Recorder(sBin, sSeen), Path.Combine(sBin, "xdg-open"))
        ShowFolder(sDir, 1)
        Dim sPath As String = Environment.GetEnvironmentVariable("PATH")
        Environment.SetEnvironmentVariable("PATH", sBin & ":" & sPath)
        Try
            TestApp.OnUI(Sub()
                             frmMain.pubImages.ImgList.SelectCell(0, 1)
                             MainItem("btnOpenWith").PerformClick()
                         End Sub)
            Assert.Equal("[" & Path.Combine(sDir, "a.jpg") & "]", WaitForFile(sSeen).Trim())
        Finally
            Environment.SetEnvironmentVariable("PATH", sPath)
        End Try
    End Sub

    Friend Shared Function NextButton(ByVal wiz As Control) As Button
        For Each c As Control In wiz.Controls
            For Each b As Control In c.Controls
                If TypeOf b Is Button AndAlso b.Text = "&Next >" Then Return CType(b, Button)
            Next
        Next
        Return Nothing
    End Function
End Class
End Namespace
