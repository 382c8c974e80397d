Imports System.Linq
Imports DevExpress.Xpo
Imports DevExpress.Data.Filtering
Imports DigitalPro.imageDB

Namespace DigitalPro
''' <summary>
''' Finding images in the catalog (Tools > Find Images, Find Images Taken the same ...),
''' and the catalog's upkeep (Catalog > Utilities).
''' </summary>
<Collection("Program")> Public Class FindTests
    ''' <summary>Catalogs a file as the catalog thread does, with keywords and a caption.</summary>
    Friend Shared Sub Catalog(ByVal sFile As String, ByVal sCaption As String, ByVal ParamArray keys() As String)
        ' Runs the whole cataloging on the UI thread through TestApp.OnUI. The image is
        ' initialised from its file and its metadata is loaded into the shared DPDB.dbSession.
        ' Keywords are then added by name, and a single MetaSave writes the keywords and the
        ' caption together.
        TestApp.OnUI(Sub()
                         Dim img As New clImage
                         img.Init(sFile, True)
                         img.MetaLoad(DPDB.dbSession, False, True, False, True)
                         For Each k As String In keys
                             img.Meta.AddKeywordByName(k, False, True)
                         Next
                         ' An empty caption leaves the IPTC record alone. A caption needs one, so
                         ' an IPTCData is created in the same session when the image has none yet.
                         If sCaption <> "" Then
                             If img.Meta.IPTC Is Nothing Then img.Meta.IPTC = New IPTCData(DPDB.dbSession)
                             img.Meta.IPTC.Caption = sCaption
                         End If
                         img.MetaSave(True)
                     End Sub)
    End Sub

    ''' <summary>
    ''' Reads the result grid's data source as an XPCollection of ImageMetaData and joins their
    ''' FileTitle values, sorted, with commas. Sorting keeps the assertions independent of grid
    ''' order: rows for c.jpg and a.jpg give "a.jpg,c.jpg". With no data source the list stays empty
    ''' and its join is returned.
    ''' </summary>
    Private Shared Function FoundTitles(ByVal f As frmFindImage) As String
        Return TestApp.OnUI(Function()
                                Dim titles As New List(Of String)
                                Dim rows As XPCollection = CType(f.gridImagesControl.DataSource, XPCollection)
                                If rows IsNot Nothing Then
                                    For Each m As ImageMetaData In rows : titles.Add(m.FileTitle) : Next
                                End If
                                titles.Sort()
                                Return String.Join(",", titles)
                            End Function)
    End Function

    <Fact()> Public Sub FindImagesMatchesKeywordsTogetherFileNameAndCaptionAndShowsThemOnTheLightTable()
        ' A six-character slice of a fresh GUID tags the folder names, keywords and captions. Rows
        ' that other runs left in the shared catalog then cannot match these searches.
        Dim sId As String = Guid.NewGuid.ToString("N").Substring(0, 6)
        Dim sDir As String = TestApp.TestFolder("find" & sId)
        ' a and b share a day five minutes apart, and c falls on the next day. The distinct
        ' colours let the preview check tell which image is shown.
        Dim a As String = Samples.MakeJpeg(Path.Combine(sDir, "a.jpg"), 64, 48, Color.Red, New Date(2005, 7, 1, 9, 0, 0))
        Dim b As String = Samples.MakeJpeg(Path.Combine(sDir, "b.jpg"), 64, 48, Color.Green, New Date(2005, 7, 1, 9, 5, 0))
        Dim c As String = Samples.MakeJpeg(Path.Combine(sDir, "c.jpg"), 64, 48, Color.Blue, New Date(2005, 7, 2, 9, 0, 0))
        ' a carries both keywords and the caption, b only Heron and c only Marsh. A search that
        ' needs both keywords can therefore find only a.
        Catalog(a, "Heron at dawn " & sId, "Heron" & sId, "Marsh" & sId)
        Catalog(b, "", "Heron" & sId)
        Catalog(c, "", "Marsh" & sId)
        ' Browsed once, the folder's images have their previews.
        ShowAndSelectAll(sDir)

        ' The test polls Application.OpenForms until a frmFindImage appears, instead of assuming
        ' the form exists once the click returns. If WaitFor returns False, the test fails.
        ClickItem("btnFindLarge")
        Dim f As frmFindImage = Nothing
        Assert.True(WaitFor(Function()
                                f = TestApp.OnUI(Function() Application.OpenForms.OfType(Of frmFindImage)().FirstOrDefault())
                                Return f IsNot Nothing
                            End Function))
        ' The Finally closes the find form even when an assertion fails. Otherwise a later test
        ' looking through OpenForms would pick up this form.
        Try
            ' Keywords ticked in the list must all be on an image.
            TestApp.OnUI(Sub()
                             For Each k As Keyword In f.keywords
                                 If k.KeywordName = "Heron" & sId OrElse k.KeywordName = "Marsh" & sId Then k.Selected = True
                             Next
                             f.btnFind.PerformClick()
                         End Sub)
            Assert.Equal("a.jpg", FoundTitles(f))
            TestApp.OnUI(Sub()
                             ' Keywords are unticked first so the file-name search stands alone.
                             ' The tag is in the folder name, so all three images match.
                             For Each k As Keyword In f.keywords : k.Selected = False : Next
                             f.txtInFileName.Text = "find" & sId
                             f.btnFind.PerformClick()
                         End Sub)
            Assert.Equal("a.jpg,b.jpg,c.jpg", FoundTitles(f))
            TestApp.OnUI(Sub()
                             ' The file name box is cleared so the caption search is not narrowed
                             ' by the previous criterion.
                             f.txtInFileName.Text = ""
                             f.txtInCaption.Text = "dawn " & sId
                             f.btnFind.PerformClick()
                         End Sub)
            Assert.Equal("a.jpg", FoundTitles(f))
            ' The focused row is previewed beside the grid.
            Dim preview As Color = TestApp.OnUI(Function()
                                                    ' The preview's centre pixel must be strongly red. a
                                                    ' is the only found row and was drawn red, so a
                                                    ' green or blue pixel would mean another image is
                                                    ' being previewed.
                                                    Using bmp As Bitmap = f.boxPreview.Image.ToBitmap()
                                                        Return bmp.GetPixel(bmp.Width \ 2, bmp.Height \ 2)
                                                    End Using
                                                End Function)
            Assert.True(preview.R > 200 AndAlso preview.G < 60 AndAlso preview.B < 60, preview.ToString())
            ' Display puts the results on the light table.
            TestApp.OnUI(Sub() f.btnDisplay.PerformClick())
            ' Settle gives the light table time to load before its collection is read. The
            ' collection must then hold exactly a's full path.
            TestApp.Settle(500)
            Assert.Equal(New String() {a}, TestApp.OnUI(Function() frmMain.pubImages.ImgCollection.Values.Cast(Of clImage)().Select(Function(i) i.sFullPath).ToArray()))
        Finally
            TestApp.OnUI(Sub() f.Close())
        End Try
    End Sub

    <Fact()> Public Sub FindImagesTakenTheSameDayShowsThatDayOnly()
        Dim sId As String = Guid.NewGuid.ToString("N").Substring(0, 6)
        Dim sDir As String = TestApp.TestFolder("sameday" & sId)
        ' A day of its own, so the catalog holds only these for it.
        Dim day As Date = New Date(1950, 1, 1).AddDays(New Random().Next(20000))
        ' b at 20:00 checks that the whole day is covered. c, 24 hours after a, checks that the
        ' next day is not included.
        Dim a As String = Samples.MakeJpeg(Path.Combine(sDir, "a.jpg"), 64, 48, Color.Red, day.AddHours(9))
        Dim b As String = Samples.MakeJpeg(Path.Combine(sDir, "b.jpg"), 64, 48, Color.Green, day.AddHours(20))
        Dim c As String = Samples.MakeJpeg(Path.Combine(sDir, "c.jpg"), 64, 48, Color.Blue, day.AddDays(1).AddHours(9))
        Catalog(a, "") : Catalog(b, "") : Catalog(c, "")
        ' The folder is shown and only a is selected, so the same-day command takes a's capture
        ' day as its reference.
        ShowFolder(sDir)
        SelectFiles(a)
        TestApp.OnUI(Sub() BarItemOf(fMain.cLightTable, "btnFindByDateDay").PerformClick())
        TestApp.Settle(500)
        Dim shown As String() = TestApp.OnUI(Function() frmMain.pubImages.ImgCollection.Values.Cast(Of clImage)().Select(Function(i) Path.GetFileName(i.sFullPath)).OrderBy(Function(s) s).ToArray())
        Assert.Equal(New String() {"a.jpg", "b.jpg"}, shown)
    End Sub

    ''' <summary>How many keywords of that name a catalog file holds.</summary>
    Private Shared Function KeywordCount(ByVal sCatalog As String, ByVal sKeyword As String) As Integer
        ' Loads the SQLite provider by type name through reflection and opens the catalog file
        ' directly, outside the program's XPO session. The count reads the file as it is on disk.
        ' The query has no GCRecord condition, so rows marked deleted are counted too.
        Dim t As Type = Type.GetType("Mono.Data.Sqlite.SqliteConnection, Mono.Data.Sqlite")
        Using cn As System.Data.IDbConnection = CType(Activator.CreateInstance(t, "Data Source=" & sCatalog), System.Data.IDbConnection)
            cn.Open()
            Using cmd As System.Data.IDbCommand = cn.CreateCommand()
                cmd.CommandText = "select count(*) from Keywords where KeywordName = '" & sKeyword & "'"
                Return CInt(cmd.ExecuteScalar())
            End Using
        End Using
    End Function

    ''' <summary>The dated copies the program makes before it replaces the catalog (dbBackupPath).</summary>
    Private Shared Function DatedCopies() As String()
        ' Dated copies are matched by the DigitalPro_Catalog-*.mdb pattern in the catalog's own
        ' folder. The tests delete any first, so that Assert.Single sees only the copy made by
        ' their own step.
        Return Directory.GetFiles(Path.GetDirectoryName(SqliteProbe.CatalogFile()), "DigitalPro_Catalog-*.mdb")
    End Function

    Private Shared Sub AddKeyword(ByVal sKeyword As String)
        ' Creates the keyword through DPDB on the UI thread, the same path a user action takes.
        TestApp.OnUI(Sub() DPDB.CreateKeyword(sKeyword, "", False))
    End Sub

    Private Shared Function KeywordSeenByNewSession(ByVal sKeyword As String) As Boolean
        ' Runs the lookup through OnNewSession and reports whether a Keyword of exactly that name
        ' is found.
        Return OnNewSession(Function() DPDB.dbSession.FindObject(GetType(Keyword), New BinaryOperator("KeywordName", sKeyword, BinaryOperatorType.Equal)) IsNot Nothing)
    End Function

    <Fact()> Public Sub BackupThenRestoreBringsBackTheCatalogAsItWas()
        Dim sId As String = Guid.NewGuid.ToString("N").Substring(0, 6)
        ' The backup goes to a per-run folder. The file dialog is answered with that path, and its
        ' title must match the program's prompt.
        Dim sBackup As String = Path.Combine(TestApp.TestFolder("backup" & sId), "DigitalPro-Backup.mdb")
        ' Dated copies left from earlier runs are removed so that the one made by this restore can
        ' be identified.
        For Each f As String In DatedCopies() : File.Delete(f) : Next
        AddKeyword("Before" & sId)
        AnswerFileDialog(Sub() ClickItem("mnuDBBackup"), "Select a location to back up your DigitalPro Catalog", sBackup)
        ' Before is in the backup file. After is added later, so it is in the live catalog only,
        ' and a new session must see it before the restore.
        Assert.Equal(1, KeywordCount(sBackup, "Before" & sId))
        AddKeyword("After" & sId)
        Assert.True(KeywordSeenByNewSession("After" & sId))
        AnswerFileDialog(Sub() ClickItem("mnuDBRestore"), "Select a database backup to restore your Catalog", sBackup)
        ' The catalog is the backup again; what it held just before went to a dated copy.
        Assert.Equal(0, KeywordCount(SqliteProbe.CatalogFile(), "After" & sId))
        Assert.Equal(1, KeywordCount(SqliteProbe.CatalogFile(), "Before" & sId))
        ' Exactly one dated copy must exist and it must hold After, which shows the catalog was
        ' saved before it was replaced. The copy is then deleted so later tests start clean.
        Dim dated() As String = DatedCopies()
        Assert.Single(dated)
        Assert.Equal(1, KeywordCount(dated(0), "After" & sId))
        File.Delete(dated(0))
        ' The program goes on with the restored catalog.
        Assert.False(KeywordSeenByNewSession("After" & sId))
        Assert.True(KeywordSeenByNewSession("Before" & sId))
    End Sub

    <Fact()> Public Sub CompactAndRepairKeepsTheRowsAndLeavesADatedCopy()
        Dim sId As String = Guid.NewGuid.ToString("N").Substring(0, 6)
        For Each f As String In DatedCopies() : File.Delete(f) : Next
        AddKeyword("Kept" & sId)
        ' Dropped is created and deleted at once through the session, which leaves behind a row
        ' that the compact must purge.
        TestApp.OnUI(Sub() DPDB.CreateKeyword("Dropped" & sId, "", False).Delete())
        ' Settle waits for the compact to finish before the catalog file is probed directly.
        ClickItem("mnuDBCompact")
        TestApp.Settle(500)
        Assert.Equal(1, KeywordCount(SqliteProbe.CatalogFile(), "Kept" & sId))
        ' Rows marked deleted are purged.
        Assert.Equal(0, KeywordCount(SqliteProbe.CatalogFile(), "Dropped" & sId))
        Dim dated() As String = DatedCopies()
        Assert.Single(dated)
        File.Delete(dated(0))
        ' Rows written after the compact land in the new file.
        AddKeyword("Later" & sId)
        ' Finding Later in the file on disk shows that the program's session now writes to the
        ' compacted catalog.
        Assert.Equal(1, KeywordCount(SqliteProbe.CatalogFile(), "Later" & sId))
    End Sub

    <Fact()> Public Sub RemoveOrphansDropsTheRowsOfMissingFilesOnly()
        Dim sId As String = Guid.NewGuid.ToString("N").Substring(0, 6)
        Dim sDir As String = TestApp.TestFolder("orphans" & sId)
        Dim sGone As String = TestApp.TestFolder("orphansgone" & sId)
        ' a and b share one folder, and c sits in a second folder that is deleted outright. Only
        ' b's file is deleted, so the first folder remains.
        Dim a As String = Samples.MakeJpeg(Path.Combine(sDir, "a.jpg"), 64, 48, Color.Red, New Date(2004, 1, 1))
        Dim b As String = Samples.MakeJpeg(Path.Combine(sDir, "b.jpg"), 64, 48, Color.Red, New Date(2004, 1, 1))
        Dim c As String = Samples.MakeJpeg(Path.Combine(sGone, "c.jpg"), 64, 48, Color.Red, New Date(2004, 1, 1))
        Catalog(a, "") : Catalog(b, "") : Catalog(c, "")
        File.Delete(b)
        Directory.Delete(sGone, True)
        ' MessageAnswer Yes answers the confirmation the utility raises before it removes rows.
        TestApp.MessageAnswer = DialogResult.Yes
        ClickItem("btnCatalogUtilitiesOrphans")
        ' A row counts as live only while its GCRecord is null, so a row marked deleted already
        ' counts as removed. a must stay live because its file still exists.
        Dim live As String = "select count(*) from Images where FullPath = @p and GCRecord is null"
        Assert.Equal(1, New SqliteProbe().Count(live, a))
        Assert.Equal(0, New SqliteProbe().Count(live, b))
        ' The rows of a folder that is gone go once the user says so.
        Assert.Equal(0, New SqliteProbe().Count(live, c))
    End Sub

    <Fact()> Public Sub UpdateCatalogPointsTypeRecordsAtThisProgram()
        ' Points every DigitalPro type record at another assembly name. The trailing select 0
        ' gives Count a scalar to return after the update.
        Call New SqliteProbe().Count("update XPObjectType set AssemblyName = 'DigitalPro3' where TypeName like 'DigitalPro.%'; select 0")
        ClickItem("btnUpgradeCatalog")
        ' After the upgrade, no DigitalPro type row may name any assembly other than DigitalPro4.
        ' The upgrade flag is stored under the Catalog settings section.
        Assert.Equal(0, New SqliteProbe().Count("select count(*) from XPObjectType where AssemblyName <> 'DigitalPro4' and TypeName like 'DigitalPro.%'"))
        Assert.Equal("Yes", GetSetting(SPLicense.RegName, "Catalog", "UpdatedToDP4", "No"))
    End Sub

    ''' <summary>Opens Find Images, searches for a file name and hands the form back.</summary>
    Private Shared Function FindByName(ByVal sText As String) As frmFindImage
        ' Opens the find form the same way the first test does and runs a file-name-only search.
        ' The caller receives the form and must close it.
        ClickItem("btnFindLarge")
        Dim f As frmFindImage = Nothing
        Assert.True(WaitFor(Function()
                                f = TestApp.OnUI(Function() Application.OpenForms.OfType(Of frmFindImage)().FirstOrDefault())
                                Return f IsNot Nothing
                            End Function))
        TestApp.OnUI(Sub()
                         f.txtInFileName.Text = sText
                         f.btnFind.PerformClick()
                     End Sub)
        Return f
    End Function

    <Fact()> Public Sub ExportsWriteTheFoundRows()
        Dim sId As String = Guid.NewGuid.ToString("N").Substring(0, 6)
        Dim sDir As String = TestApp.TestFolder("export" & sId)
        ' The search text is in the folder name, so the search finds both files. Their tagged file
        ' names let each export's output be checked for both rows.
        Dim a As String = Samples.MakeJpeg(Path.Combine(sDir, "Egret" & sId & ".jpg"), 64, 48, Color.Red, New Date(2005, 7, 1, 9, 0, 0))
        Dim b As String = Samples.MakeJpeg(Path.Combine(sDir, "Ibis" & sId & ".jpg"), 64, 48, Color.Green, New Date(2005, 7, 1, 9, 5, 0))
        Catalog(a, "") : Catalog(b, "")
        Dim f As frmFindImage = FindByName("export" & sId)
        Try
            Assert.Equal("Egret" & sId & ".jpg,Ibis" & sId & ".jpg", FoundTitles(f))
            Dim sOut As String = TestApp.TestFolder("exported" & sId)
            ' Each entry maps a button field name to a dialog title and an output file name,
            ' joined by a bar that the loop splits apart.
            Dim exports As New Dictionary(Of String, String) From {
                {"btnExportText", "Select Location for Exported Data|rows.txt"},
                {"btnExportXLS", "Select Location for Exported Data|rows.xls"},
                {"btnHTML", "Select HTML file to create with your report:|report.htm"},
                {"btnExportPDF", "Select PDF file to create with your report:|report.pdf"}}
            For Each kv As KeyValuePair(Of String, String) In exports
                Dim parts() As String = kv.Value.Split("|"c)
                Dim sFile As String = Path.Combine(sOut, parts(1))
                ' The button is fetched by its field name on the form, and its click is wrapped so
                ' that AnswerFileDialog can fill in the save dialog it opens.
                Dim btn As Button = CType(Member(f, kv.Key), Button)
                AnswerFileDialog(Sub() btn.PerformClick(), parts(0), sFile)
                Assert.True(File.Exists(sFile), kv.Key & " wrote no " & sFile)
                ' The output is read as raw bytes and decoded with a fixed code page. Text, HTML,
                ' XLS and PDF output can then all be searched for the two names.
                Dim sText As String = System.Text.Encoding.GetEncoding(28591).GetString(File.ReadAllBytes(sFile))
                Assert.True(sText.Contains("Egret" & sId) AndAlso sText.Contains("Ibis" & sId), kv.Key & " left out a row")
            Next
            ' Print Report: the preview (read back through its PDF export) holds both rows.
            Post(Sub() CType(Member(f, "btnPrintReport"), Button).PerformClick())
            Dim sPrinted As String = EventTests.PreviewAsPdf(Path.Combine(sOut, "printed.pdf"))
            Assert.True(sPrinted.Contains("Egret" & sId) AndAlso sPrinted.Contains("Ibis" & sId), "the printed report left out a row")
        Finally
            TestApp.OnUI(Sub() f.Close())
        End Try
    End Sub

    ''' <summary>
    ''' Load Report... then Create HTML: the report takes the loaded layout (a heading renamed, the
    ''' caption hidden) and still holds the found row.
    ''' </summary>
    <Fact()> Public Sub LoadedReportLayoutShapesTheReport()
        Dim sId As String = Guid.NewGuid.ToString("N").Substring(0, 6)
        Dim sDir As String = TestApp.TestFolder("layout" & sId)
        ' The caption is Dawn plus the tag, so its absence from the HTML shows that the layout hid
        ' rCaption.
        Catalog(Samples.MakeJpeg(Path.Combine(sDir, "Heron" & sId & ".jpg"), 64, 48, Color.Red, New Date(2005, 7, 1, 9, 0, 0)), "Dawn" & sId)
        Dim sLayout As String = Path.Combine(sDir, "notes.repx")
        ' A minimal layout sets XrLabel2's text to Notes plus the tag and makes rCaption
        ' invisible. The report must still hold the found Heron row.
        File.WriteAllText(sLayout, "<ReportLayout><Control Name=""XrLabel2"" Text=""Notes" & sId & """ /><Control Name=""rCaption"" Visible=""false"" /></ReportLayout>")
        Dim f As frmFindImage = FindByName("layout" & sId)
        Try
            AnswerFileDialog(Sub() CType(Member(f, "btnReportLoad"), Button).PerformClick(), "", sLayout)
            Dim sHtml As String = Path.Combine(sDir, "report.htm")
            AnswerFileDialog(Sub() CType(Member(f, "btnHTML"), Button).PerformClick(), "Select HTML file to create with your report:", sHtml)
            Dim sText As String = File.ReadAllText(sHtml)
            Assert.Contains("Heron" & sId, sText)
            Assert.Contains("Notes" & sId, sText)
            Assert.DoesNotContain("Dawn" & sId, sText)
        Finally
            TestApp.OnUI(Sub() f.Close())
        End Try
    End Sub

    <Fact()> Public Sub GridFilterNarrowsWhatTheLightTableShows()
        Dim sId As String = Guid.NewGuid.ToString("N").Substring(0, 6)
        Dim sDir As String = TestApp.TestFolder("gridfilter" & sId)
        Dim a As String = Samples.MakeJpeg(Path.Combine(sDir, "Egret.jpg"), 64, 48, Color.Red, New Date(2005, 7, 1, 9, 0, 0))
        Dim b As String = Samples.MakeJpeg(Path.Combine(sDir, "Ibis.jpg"), 64, 48, Color.Green, New Date(2005, 7, 1, 9, 5, 0))
        Catalog(a, "") : Catalog(b, "")
        Dim f As frmFindImage = FindByName("gridfilter" & sId)
        Try
            Assert.Equal("Egret.jpg,Ibis.jpg", FoundTitles(f))
            ' The user types in the grid's filter row above the Name column.
            TestApp.OnUI(Sub()
                             ' Typing Ib into the FileTitle filter leaves only Ibis.jpg in the
                             ' grid, so Display must send b alone to the light table.
                             Dim box As TextBox = FilterBox(f.gridImagesControl, "FileTitle")
                             Assert.NotNull(box)
                             box.Text = "Ib"
                             f.btnDisplay.PerformClick()
                         End Sub)
            TestApp.Settle(500)
            Assert.Equal(New String() {b}, TestApp.OnUI(Function() frmMain.pubImages.ImgCollection.Values.Cast(Of clImage)().Select(Function(i) i.sFullPath).ToArray()))
            ' A Priority typed in the filtered grid's one row is saved to that row's image.
            TestApp.OnUI(Sub()
                             ' The Priority column is found through the GridColumn kept in each
                             ' column's Tag, by field name rather than position. Row 0 is b,
                             ' because the filter left only one row.
                             Dim grid As DataGridView = f.gridImagesControl.Controls.OfType(Of DataGridView)().First()
                             Dim col As DataGridViewColumn = grid.Columns.Cast(Of DataGridViewColumn)().First(Function(c) CType(c.Tag, DevExpress.XtraGrid.Columns.GridColumn).FieldName = "Priority")
                             grid.Rows(0).Cells(col.Index).Value = 3
                         End Sub)
            Dim sql As String = "select count(*) from Images where FullPath = @p and Priority = 3"
            ' Only b's stored row may have priority 3; a must stay untouched.
            Assert.Equal(1, New SqliteProbe().Count(sql, b))
            Assert.Equal(0, New SqliteProbe().Count(sql, a))
        Finally
            TestApp.OnUI(Sub() f.Close())
        End Try
    End Sub

    ''' <summary>The text box of the grid's filter row over the column bound to that field.</summary>
    Private Shared Function FilterBox(ByVal c As Control, ByVal sField As String) As TextBox
        ' Searches the control tree depth-first. A child is returned when it is a TextBox tagged
        ' with a GridColumn of that field name; otherwise the search continues in its own
        ' children. Nothing is returned when no branch matches.
        For Each child As Control In c.Controls
            Dim col As DevExpress.XtraGrid.Columns.GridColumn = TryCast(child.Tag, DevExpress.XtraGrid.Columns.GridColumn)
            If TypeOf child Is TextBox AndAlso col IsNot Nothing AndAlso col.FieldName = sField Then Return CType(child, TextBox)
            Dim inner As TextBox = FilterBox(child, sField)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function

    <Fact()> Public Sub FindImagesMatchesCategoriesTogetherFolderCityAndCaptureDates()
        Dim sId As String = Guid.NewGuid.ToString("N").Substring(0, 6)
        Dim sDir As String = TestApp.TestFolder("findcat" & sId)
        ' a and b share a folder and c sits in a second one. a and c were taken on 3 March, b on 5
        ' March.
        Dim a As String = Samples.MakeJpeg(Path.Combine(sDir, "a.jpg"), 64, 48, Color.Red, New Date(2003, 3, 3, 9, 0, 0))
        Dim b As String = Samples.MakeJpeg(Path.Combine(sDir, "b.jpg"), 64, 48, Color.Green, New Date(2003, 3, 5, 9, 0, 0))
        Dim c As String = Samples.MakeJpeg(Path.Combine(TestApp.TestFolder("findcat" & sId & "other"), "c.jpg"), 64, 48, Color.Blue, New Date(2003, 3, 3, 9, 0, 0))
        TestApp.OnUI(Sub()
                         For Each f As String In New String() {a, b, c}
                             Dim img As New clImage
                             img.Init(f, True)
                             img.MetaLoad(DPDB.dbSession, False, True, False, True)
                             ' Every image gets Coast and both a and c get Birds. b gets Birds
                             ' plus s, a name that extends Birds, so b is excluded only if the
                             ' category match on Birds is exact.
                             img.Meta.AddCategoryByName("Coast" & sId, "Coast" & sId, False, True)
                             If f <> b Then img.Meta.AddCategoryByName("Birds" & sId, "Birds" & sId, False, True)
                             If f = b Then img.Meta.AddCategoryByName("Birds" & sId & "s", "Birds" & sId & "s", False, True)
                             If img.Meta.IPTC Is Nothing Then img.Meta.IPTC = New IPTCData(DPDB.dbSession)
                             ' All three images share the city, so the city search alone returns
                             ' every image.
                             img.Meta.IPTC.City = "Lamu" & sId
                             img.MetaSave(True)
                         Next
                     End Sub)
        ClickItem("btnFindLarge")
        Dim fi As frmFindImage = Nothing
        Assert.True(WaitFor(Function()
                                fi = TestApp.OnUI(Function() Application.OpenForms.OfType(Of frmFindImage)().FirstOrDefault())
                                Return fi IsNot Nothing
                            End Function))
        Try
            ' Ticked categories must all be on an image.
            TestApp.OnUI(Sub()
                             For Each cat As Category In fi.categories
                                 If cat.FullPath = "Coast" & sId OrElse cat.FullPath = "Birds" & sId Then cat.Selected = True
                             Next
                             fi.btnFind.PerformClick()
                         End Sub)
            Assert.Equal("a.jpg,c.jpg", FoundTitles(fi))
            ' Limited to a folder.
            TestApp.OnUI(Sub()
                             ' The folder tree selects sDir and the folder limit is switched on,
                             ' which drops c from the previous category result.
                             fi.SearchFolder.SelectNode(sDir, Nothing, True)
                             fi.chkSearchFolder.Checked = True
                             fi.btnFind.PerformClick()
                         End Sub)
            Assert.Equal("a.jpg", FoundTitles(fi))
            ' City, and capture dates from and to.
            TestApp.OnUI(Sub()
                             ' The categories and the folder limit are reset so that the city
                             ' criterion is tested on its own.
                             For Each cat As Category In fi.categories : cat.Selected = False : Next
                             fi.chkSearchFolder.Checked = False
                             fi.txtInCityState.Text = "Lamu" & sId
                             fi.btnFind.PerformClick()
                         End Sub)
            Assert.Equal("a.jpg,b.jpg,c.jpg", FoundTitles(fi))
            TestApp.OnUI(Sub()
                             ' From 4 March to 6 March excludes a and c (3 March) and keeps b (5
                             ' March). Both check boxes are ticked so that both bounds are
                             ' applied.
                             fi.ctlDateFrom.EditValue = New Date(2003, 3, 4)
                             fi.chkDateAfter.Checked = True
                             fi.ctlDateTo.EditValue = New Date(2003, 3, 6)
                             fi.chkDateBefore.Checked = True
                             fi.btnFind.PerformClick()
                         End Sub)
            Assert.Equal("b.jpg", FoundTitles(fi))
        Finally
            TestApp.OnUI(Sub() fi.Close())
        End Try
    End Sub
End Class
End Namespace




