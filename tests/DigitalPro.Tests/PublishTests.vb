Imports ICSharpCode.SharpZipLib.Zip

Namespace DigitalPro
''' <summary>
''' File › Publish / Convert Images (frmSubmission) with its zip and web gallery, and the
''' copyright deposit (frmCopyright).
''' </summary>
<Collection("Program")> Public Class PublishTests

    ''' <summary>File › Publish opens the dialog on the selection; chosen options go through OK.</summary>
    Private Shared Function OpenPublish() As frmSubmission
        TestApp.OnUI(Sub() ClickMenu("btnSubmitImages"))
        TestApp.Settle()
        Dim f As frmSubmission = TestApp.OnUI(Function() OpenForm(Of frmSubmission)())
        Assert.NotNull(f)
        Return f
    End Function

    ''' <summary>
    ''' File › Publish on two selected JPEGs (which carry no IPTC block), to a folder: converted to TIFF
    ''' of 400 pixels, zipped with a password, with web pages; the copies are catalogued as made from
    ''' their originals.
    ''' </summary>
    <Fact()> Public Sub PublishWritesConvertedFilesZipAndGallery()
        Dim sSrc As String = TestApp.TestFolder("publish-src")
        Dim sOut As String = TestApp.TestFolder("publish-out")
        Samples.MakeJpeg(Path.Combine(sSrc, "bird1.jpg"), 800, 600, Color.Red, New Date(2026, 3, 1, 10, 0, 0))
        Samples.MakeJpeg(Path.Combine(sSrc, "bird2.jpg"), 600, 800, Color.Blue, New Date(2026, 3, 1, 11, 0, 0))
        ShowAndSelectAll(sSrc)
        Dim f As frmSubmission = OpenPublish()
        TestApp.OnUI(Sub()
                         Assert.Equal(2, f.lstImages.Items.Count)
                         f._optDest_1.Checked = True
                         f._txtDestFolder_1.Text = sOut
                         f.chkConvert.Checked = True
                         f.chkResize.Checked = True
                         f.txtMaxSize.Text = "400"
                         f.chkConvertFormat.Checked = True
                         f.lstFileFormats.SelectedIndex = 1
                         f.chkZIPFile.Checked = True
                         f.txtPassword.Text = "secret"
                         f.chkRemoveWhenZipped.Checked = True
                         f.chkWebPages.Checked = True
                         f.chkPreview.Checked = False
                         f.OKButton.PerformClick()
                     End Sub)
        TestApp.Settle()

        ' Converted files: TIFF, longest side 400.
        For Each sName As String In New String() {"bird1", "bird2"}
            Dim sFile As String = Path.Combine(sOut, sName & ".tif")
            Assert.True(File.Exists(sFile), sFile)
            Using img As Image = Image.FromFile(sFile)
                Assert.Equal(System.Drawing.Imaging.ImageFormat.Tiff.Guid, img.RawFormat.Guid)
                Assert.Equal(400, Math.Max(img.Width, img.Height))
            End Using
        Next
        ' The zip, with the password, unzips to the same files.
        Dim sZip As String = Path.Combine(sOut, SPLicense.UserName & ".zip")
        Assert.True(File.Exists(sZip), sZip)
        Dim sUnzip As String = TestApp.TestFolder("publish-unzip")
        Dim fz As New FastZip()
        fz.Password = "secret"
        fz.ExtractZip(sZip, sUnzip, "")
        For Each sName As String In New String() {"bird1.tif", "bird2.tif"}
            Assert.Equal(File.ReadAllBytes(Path.Combine(sOut, sName)), File.ReadAllBytes(Path.Combine(sUnzip, sName)))
        Next
        ' The gallery: thumbnails and a start page that links to the pages and shows the thumbnails.
        Assert.True(File.Exists(Path.Combine(sOut, "bird1-thumb.jpg")))
        Dim sIndex As String = File.ReadAllText(Path.Combine(sOut, "index.htm"))
        Assert.Contains("bird1-thumb.jpg", sIndex)
        Assert.Contains("bird2-thumb.jpg", sIndex)
        Assert.Contains("href=""bird1.htm""", sIndex)
        Assert.Contains("src=""bird1.tif""", File.ReadAllText(Path.Combine(sOut, "bird1.htm")))
        ' The copy is catalogued as made from its original, which logs a "Submission" event
        ' named after the destination folder.
        TestApp.OnUI(Sub()
                         Dim oCopy As New clImage
                         oCopy.Init(Path.Combine(sOut, "bird1.tif"), True)
                         Assert.Equal(0, oCopy.MetaLoad(DPDB.dbSession, False, True, False, False))
                         Assert.NotNull(oCopy.Meta.OriginalImage)
                         Assert.Equal("bird1.jpg", oCopy.Meta.OriginalImage.FileTitle)
                         Dim bFound As Boolean
                         For Each ev As imageDB.DPEvent In oCopy.Meta.OriginalImage.EventLog
                             If ev.EventName = "publish-out" AndAlso ev.EventType = "Submission" Then bFound = True
                         Next
                         Assert.True(bFound)
                     End Sub)
    End Sub

    ''' <summary>
    ''' Batch publishing two JPEGs with "EXIF DPI" 150 and "Add EXIF info as IPTC" (a Pro option),
    ''' no format chosen: JPEG copies whose JFIF header says 150 dpi and whose IPTC caption holds
    ''' each original's camera and capture time, the capture date as date created.
    ''' </summary>
    <Fact()> Public Sub PublishWritesDpiAndPhotoInfo()
        Dim sSrc As String = TestApp.TestFolder("dpi-src")
        Dim sOut As String = TestApp.TestFolder("dpi-out")
        Dim shots() As Date = {New Date(2026, 5, 1, 9, 0, 0), New Date(2026, 5, 2, 10, 30, 0)}
        Dim models() As String = {"NIKON D2X", "Canon EOS 5D"}
        Samples.MakeJpeg(Path.Combine(sSrc, "crane1.jpg"), 600, 400, Color.Gray, shots(0))
        Samples.MakeJpeg(Path.Combine(sSrc, "crane2.jpg"), 400, 600, Color.Teal, shots(1), "Canon", models(1))
        ShowAndSelectAll(sSrc)
        Dim eVersion As dpVersion = SPLicense.Version
        SPLicense.Version = dpVersion.DP_VERSION_PRO
        Try
            Dim f As frmSubmission = OpenPublish()
            TestApp.OnUI(Sub()
                             f._optDest_1.Checked = True
                             f._txtDestFolder_1.Text = sOut
                             f.chkConvert.Checked = True
                             f.chkConvertFormat.Checked = False
                             f.chkDPI.Checked = True
                             f.txtDPI.Text = "150"
                             Assert.True(f.chkPhotoInfo.Enabled)
                             f.chkPhotoInfo.Checked = True
                             f.chkZIPFile.Checked = False
                             f.chkWebPages.Checked = False
                             f.OKButton.PerformClick()
                         End Sub)
            TestApp.Settle()
        Finally
            SPLicense.Version = eVersion
        End Try
        For i As Integer = 0 To 1
            Dim sFile As String = Path.Combine(sOut, "crane" & (i + 1).ToString & ".jpg")
            Dim b() As Byte = File.ReadAllBytes(sFile)
            ' JFIF: units 1 (dots per inch), X density, Y density.
            Assert.Equal("JFIF", System.Text.Encoding.ASCII.GetString(b, 6, 4))
            Assert.Equal(New Byte() {1, 0, 150, 0, 150}, b.Skip(13).Take(5).ToArray())
            Dim iptc As Atalasoft.Imaging.Metadata.IptcCollection = New clImage().GetIPTCfromFile(sFile)
            Dim sCaption As String = CStr(iptc.LookupTag(120, 0).Data)
            Assert.Contains(models(i), sCaption)
            Assert.Contains(shots(i).ToString("yyyy:MM:dd HH:mm:ss"), sCaption)
            Assert.Equal(shots(i).ToUniversalTime().ToString("yyyyMMdd"), CStr(iptc.LookupTag(55, 0).Data))
        Next
    End Sub

    ''' <summary>
    ''' Save As Template writes the dialog's settings to templates\submissions; the next Publish lists
    ''' the template beside the shipped one, and choosing it puts the settings back.
    ''' </summary>
    <Fact()> Public Sub SubmissionTemplateSavesAndLoadsBack()
        Dim sSrc As String = TestApp.TestFolder("template-src")
        Samples.MakeJpeg(Path.Combine(sSrc, "owl.jpg"), 300, 200, Color.Silver, New Date(2026, 4, 2, 8, 0, 0))
        ShowAndSelectAll(sSrc)
        Dim f As frmSubmission = OpenPublish()
        Dim sName As String = "Tiff 640 " & Now.ToString("HHmmssfff")
        Dim sFile As String = Path.Combine(Path.Combine(dpSettings_Renamed.sWorkingDir, "templates"), "submissions" & Path.DirectorySeparatorChar & sName & ".sub")
        TestApp.OnUI(Sub()
                         Assert.Contains("Standard JPEG", f.cmbSubmissions.Items.Cast(Of String)())
                         f.chkConvert.Checked = True
                         f.chkResize.Checked = True
                         f.txtMaxSize.Text = "640"
                         f.chkConvertFormat.Checked = True
                         f.lstFileFormats.SelectedIndex = 1
                         f.txtWatermark.Text = "(c) Test"
                         f.BeginInvoke(New Action(Sub() f.btnSaveSubmission.PerformClick()))
                     End Sub)
        ' The file dialog: the name typed, Save pressed.
        Dim dlg As Form = Nothing
        Dim tEnd As Date = Now.AddSeconds(10)
        While dlg Is Nothing AndAlso Now < tEnd
            TestApp.Settle(200)
            dlg = TestApp.OnUI(Function()
                                   For Each o As Form In Application.OpenForms
                                       If o.Visible AndAlso o.Text = "Save Submission Template as..." Then Return o
                                   Next
                                   Return Nothing
                               End Function)
        End While
        Assert.NotNull(dlg)
        TestApp.OnUI(Sub() FillFileDialog(dlg, sFile))
        TestApp.Settle()
        Assert.True(File.Exists(sFile), sFile)
        f = OpenPublish()
        TestApp.OnUI(Sub()
                         f.chkResize.Checked = False
                         f.txtWatermark.Text = ""
                         f.cmbSubmissions.SelectedIndex = f.cmbSubmissions.Items.IndexOf(sName)
                         Assert.True(f.chkResize.Checked)
                         Assert.Equal("640", f.txtMaxSize.Text)
                         Assert.Equal(1, f.lstFileFormats.SelectedIndex)
                         Assert.Equal("(c) Test", f.txtWatermark.Text)
                         f.Close()
                     End Sub)
        File.Delete(sFile)
    End Sub

    ''' <summary>
    ''' "Raw also" copies each image's raw companion (same name, beside it) into the destination next
    ''' to the converted copy.
    ''' </summary>
    <Fact()> Public Sub PublishRawAlsoCopiesTheRawCompanion()
        Dim sSrc As String = TestApp.TestFolder("raw-src")
        Dim sOut As String = TestApp.TestFolder("raw-out")
        Samples.MakeJpeg(Path.Combine(sSrc, "elk.jpg"), 400, 300, Color.Olive, New Date(2026, 4, 3, 8, 0, 0))
        Dim raw() As Byte = System.Text.Encoding.ASCII.GetBytes("raw sensor data")
        File.WriteAllBytes(Path.Combine(sSrc, "elk.NEF"), raw)
        TestApp.OnUI(Sub() frmMain.pubImages.DisplayFolder(sSrc, True, True, True))
        TestApp.Settle(1500)
        ' The JPEG alone is selected (the raw file has a cell of its own).
        TestApp.OnUI(Sub()
                         For i As Integer = 0 To frmMain.pubImages.ImgCollection.Count - 1
                             If frmMain.pubImages.GetImageObject(i).sTitle = "elk.jpg" Then frmMain.pubImages.SelectCells(i, 1, False)
                         Next
                     End Sub)
        Dim f As frmSubmission = OpenPublish()
        TestApp.OnUI(Sub()
                         f._optDest_1.Checked = True
                         f._txtDestFolder_1.Text = sOut
                         f.chkConvert.Checked = True
                         f.chkConvertFormat.Checked = True
                         f.lstFileFormats.SelectedIndex = 0
                         f.chkZIPFile.Checked = False
                         f.chkWebPages.Checked = False
                         f.cmbRawSubmit.SelectedIndex = 1
                         f.OKButton.PerformClick()
                     End Sub)
        TestApp.Settle()
        Assert.True(File.Exists(Path.Combine(sOut, "elk.jpg")))
        Assert.Equal(raw, File.ReadAllBytes(Path.Combine(sOut, "elk.NEF")))
    End Sub

    ''' <summary>
    ''' A name typed as the destination makes a new submission: a folder under submissions and an
    ''' entry in the Projects' Submissions group. Without conversion the originals are copied as
    ''' they are.
    ''' </summary>
    <Fact()> Public Sub PublishToNewSubmissionCopiesOriginalsAndListsIt()
        Dim sSrc As String = TestApp.TestFolder("submit-src")
        Dim sName As String = "Client Fox " & Now.ToString("HHmmssfff")
        Samples.MakeJpeg(Path.Combine(sSrc, "fox.jpg"), 500, 400, Color.Brown, New Date(2026, 4, 1, 8, 0, 0))
        ShowAndSelectAll(sSrc)
        Dim f As frmSubmission = OpenPublish()
        TestApp.OnUI(Sub()
                         f.ctlSubmissions.Text = sName
                         f.chkConvert.Checked = False
                         f.chkZIPFile.Checked = False
                         f.chkWebPages.Checked = False
                         f.OKButton.PerformClick()
                     End Sub)
        TestApp.Settle()
        Dim sDest As String = Path.Combine(Submissions.getSubmissionsDir, sName)
        Assert.Equal(File.ReadAllBytes(Path.Combine(sSrc, "fox.jpg")), File.ReadAllBytes(Path.Combine(sDest, "fox.jpg")))
        Assert.True(TestApp.OnUI(Function()
                                     For Each l As DevExpress.XtraNavBar.NavBarItemLink In fMain.cProjects.Groups(fMain.DP_GROUP_SUBMISSIONS).ItemLinks
                                         If l.Item.Caption = sName Then Return True
                                     Next
                                     Return False
                                 End Function))
    End Sub

    ''' <summary>
    ''' Tools › Submit Images for Copyright is a Pro feature: without a Pro licence the menu item only
    ''' says so. The form it opens for a Pro user estimates, then packs the previews of the images shot
    ''' after the date and not yet submitted into a zip with a log, and marks them submitted.
    ''' </summary>
    <Fact()> Public Sub CopyrightDepositZipsPreviewsAndMarksImages()
        Dim iMessages As Integer = TestApp.Messages.Count
        TestApp.OnUI(Sub() ClickMenu("btnSubmitCopyright"))
        TestApp.Settle()
        ' A message box, and no form.
        Assert.True(TestApp.Messages.Count > iMessages)
        Assert.Null(TestApp.OnUI(Function() OpenForm(Of frmCopyright)()))

        Dim sSrc As String = TestApp.TestFolder("Copyright-Src")
        ' The catalog outlives a run: this run's dates come after every earlier run's.
        Dim since As Date = New Date(2100, 1, 1).AddMinutes(Math.Floor((Now - New Date(2026, 1, 1)).TotalMinutes))
        Dim sName As String = "Deposit" & since.ToString("yyyyMMddHHmm") & "_"
        Samples.MakeJpeg(Path.Combine(sSrc, "old.jpg"), 640, 480, Color.Green, since.AddDays(-1))
        Samples.MakeJpeg(Path.Combine(sSrc, "new1.jpg"), 640, 480, Color.Yellow, since.AddDays(1))
        Samples.MakeJpeg(Path.Combine(sSrc, "new2.jpg"), 480, 640, Color.Purple, since.AddDays(2))
        ShowAndSelectAll(sSrc)

        Dim f As frmCopyright = TestApp.OnUI(Function() New frmCopyright())
        Try
            TestApp.OnUI(Sub()
                             f.Show()
                             f.dateSubmitSince.EditValue = since
                             f.txtSubmissionName.Text = sName
                             f.btnEstimate.PerformClick()
                             Assert.Equal("Approximately 2 images.", f.lblEstimate.Text)
                             f.btnOkay.PerformClick()
                         End Sub)
            TestApp.Settle()
            Dim sFolder As String = Path.Combine(Submissions.getSubmissionsDir, "Copyright Files")
            Dim sZip As String = Path.Combine(sFolder, sName & "00.zip")
            Assert.True(File.Exists(sZip), sZip)
            Assert.Equal(2, File.ReadAllLines(Path.Combine(sFolder, sName & "00.log")).Length - 1)
            Using z As New ZipFile(sZip)
                Assert.Equal(2L, z.Count)
                For Each entry As ZipEntry In z
                    Assert.Contains("new", entry.Name)
                    Using s As Stream = z.GetInputStream(entry), img As Image = Image.FromStream(s)
                        Assert.True(img.Width > 0)
                    End Using
                Next
            End Using
            ' The images are marked, so a second estimate finds none left.
            TestApp.OnUI(Sub()
                             f.dateSubmitSince.EditValue = since.AddDays(-2)
                             f.dateSubmitSince.EditValue = since
                             f.btnEstimate.PerformClick()
                             Assert.Equal("Approximately 0 images.", f.lblEstimate.Text)
                         End Sub)
        Finally
            TestApp.OnUI(Sub() f.Dispose())
        End Try
    End Sub
End Class
End Namespace
