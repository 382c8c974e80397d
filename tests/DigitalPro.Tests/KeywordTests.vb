Imports DevExpress.Xpo
Imports DevExpress.Data.Filtering
Imports DigitalPro.imageDB

Namespace DigitalPro
''' <summary>
''' Captions, keywords and categories given from the light table, the trees and the
''' dialogs land in the catalog (and in the file where IPTC sync is on); the vocabulary is kept.
''' </summary>
<Collection("Program")> Public Class KeywordTests
    <Fact()> Public Sub LightTableCaptionGoesToCatalogAndFileWithSyncOn()
        Dim sDir As String = TestApp.TestFolder("caption1")
        Dim a As String = Samples.MakeJpeg(Path.Combine(sDir, "a.jpg"), 64, 48, Color.Red, New Date(2006, 5, 1, 10, 30, 0))
        Dim b As String = Samples.MakeJpeg(Path.Combine(sDir, "b.jpg"), 64, 48, Color.Blue, New Date(2006, 5, 1, 10, 31, 0))
        ' Eight hex digits of a fresh Guid make the caption unique to this run, so the catalog
        ' count and the file check cannot match text left by an earlier test in the shared
        ' catalog.
        Dim sCaption As String = "Sunrise over the bay " & Guid.NewGuid.ToString("N").Substring(0, 8)
        ShowFolder(sDir)
        SelectFiles(a)
        ' The setting is global and shared by every test in the "Program" collection. It is put
        ' back in Finally because the next test asserts that sync starts off.
        dpSettings_Renamed.bIPTCSync = True
        Try
            ' Setting EditValue does not save anything by itself. The edit is committed only when
            ' the selection moves to another image.
            TestApp.OnUI(Sub() fMain.cLightTable.editCaption.EditValue = sCaption)
            ' Moving on to the next image saves the edit; the IPTC warning comes first.
            Dim warn As Form = OpenModal(Sub() frmMain.pubImages.SelectCells(CShort(CellOf(b)), 1, True), Function(f) TypeOf f Is frmWarning)
            ' With sync on, the move to b must raise frmWarning before the caption is written. If
            ' no warning appears, OpenModal returns Nothing and the test stops here.
            Assert.NotNull(warn)
            TestApp.OnUI(Sub() CType(warn, frmWarning).btnOkay.PerformClick())
            ' The file check runs through WaitFor rather than once, so a write that lands after OK
            ' returns still counts.
            Assert.True(WaitFor(Function() FileHolds(a, sCaption)))
        Finally
            dpSettings_Renamed.bIPTCSync = False
        End Try
        ' The next start reads the caption from the catalog file.
        Assert.Equal(1, New SqliteProbe().Count("select count(*) from Images i join Image_IPTC_Data p on i.IPTC = p.OID where i.FullPath = @p and p.Caption = @p1", a, sCaption))
        ' b only received the selection after the edit, so the caption must not reach its file.
        Assert.False(FileHolds(b, sCaption))
    End Sub

    ''' <summary>
    ''' With sync off and two images selected, one caption edit is committed to both catalog rows
    ''' when a third cell is clicked. Neither file changes.
    ''' </summary>
    <Fact()> Public Sub LightTableCaptionOfTwoImagesGoesToCatalogWithSyncOff()
        Dim sDir As String = TestApp.TestFolder("caption2")
        Dim a As String = Samples.MakeJpeg(Path.Combine(sDir, "a.jpg"), 64, 48, Color.Red, New Date(2006, 5, 2, 10, 30, 0))
        Dim b As String = Samples.MakeJpeg(Path.Combine(sDir, "b.jpg"), 64, 48, Color.Blue, New Date(2006, 5, 2, 10, 31, 0))
        Dim c As String = Samples.MakeJpeg(Path.Combine(sDir, "c.jpg"), 64, 48, Color.Green, New Date(2006, 5, 2, 10, 32, 0))
        Dim sCaption As String = "Heron at dusk " & Guid.NewGuid.ToString("N").Substring(0, 8)
        ' This relies on every test that turns sync on turning it off again.
        Assert.False(dpSettings_Renamed.bIPTCSync)
        ShowFolder(sDir)
        SelectFiles(a, b)
        TestApp.OnUI(Sub() fMain.cLightTable.editCaption.EditValue = sCaption)
        ' Clicking another cell saves the edit, to the catalog alone.
        TestApp.OnUI(Sub() frmMain.pubImages.SelectCells(CShort(CellOf(c)), 1, True))
        ' No modal dialog is expected with sync off, so Settle lets the UI finish the save before
        ' the catalog is queried.
        TestApp.Settle()
        ' The expected count is 2, one IPTC row for each of a and b. The clicked cell c gets none.
        Assert.Equal(2, New SqliteProbe().Count("select count(*) from Images i join Image_IPTC_Data p on i.IPTC = p.OID where p.Caption = @p", sCaption))
        Assert.False(FileHolds(a, sCaption))
    End Sub

    ''' <summary>
    ''' Returns the keyword tree for True and the category tree for False. Both are read through
    ''' OnUI because the controls belong to the UI thread.
    ''' </summary>
    Private Shared Function Tree(ByVal bKeywords As Boolean) As cSmartTree
        Return TestApp.OnUI(Function() If(bKeywords, fMain.treeKeywords, fMain.treeCategories))
    End Function

    ''' <summary>
    ''' Focuses a node so that toolbar buttons such as btnAddNode and btnDelete act on it. The
    ''' assertion inside the UI call fails the test if the key is not in the tree.
    ''' </summary>
    Private Shared Sub FocusNode(ByVal t As cSmartTree, ByVal sKey As String)
        TestApp.OnUI(Sub()
                         Dim n As DevExpress.XtraTreeList.Nodes.TreeListNode = t.TreeControl.FindNodeByKeyID(sKey)
                         Assert.NotNull(n)
                         t.TreeControl.SetFocusedNode(n)
                     End Sub)
    End Sub

    ''' <summary>
    ''' Builds a group and a keyword through the tree's toolbar and input prompts, then checks the
    ''' delete rules: a group with keywords is refused with a message, and a childless keyword is
    ''' removed.
    ''' </summary>
    <Fact()> Public Sub KeywordTreeAddsGroupAndKeywordAndRefusesToDeleteAGroupWithKeywords()
        Dim sId As String = Guid.NewGuid.ToString("N").Substring(0, 6)
        Dim t As cSmartTree = Tree(True)
        ' AnswerInput clicks the button and answers the prompt with this caption using the given
        ' text. btnAddFolder with nothing focused makes a group.
        AnswerInput(Sub() BarItemOf(t, "btnAddFolder").PerformClick(), "New Keyword Name", "Birds" & sId)
        ' The group must be focused first, since btnAddNode puts the new keyword under the focused
        ' node. The query then finds the group's name in KeywordGroup.
        FocusNode(t, "Birds" & sId)
        AnswerInput(Sub() BarItemOf(t, "btnAddNode").PerformClick(), "New Keyword Name", "Owl" & sId)
        Assert.Equal(1, New SqliteProbe().Count("select count(*) from Keywords where KeywordName = @p and KeywordGroup = @p1", "Owl" & sId, "Birds" & sId))
        ' A name that is also a collection's full path still makes the keyword.
        AnswerInput(Sub() BarItemOf(Tree(False), "btnAddFolder").PerformClick(), "New Category Name", "Trips" & sId)
        FocusNode(t, "Birds" & sId)
        AnswerInput(Sub() BarItemOf(t, "btnAddNode").PerformClick(), "New Keyword Name", "Trips" & sId)
        Assert.Equal(1, New SqliteProbe().Count("select count(*) from Keywords where KeywordName = @p and KeywordGroup = @p1", "Trips" & sId, "Birds" & sId))
        ' A group that holds keywords stays.
        TestApp.Messages.Clear()
        FocusNode(t, "Birds" & sId)
        TestApp.OnUI(Sub() BarItemOf(t, "btnDelete").PerformClick())
        ' Settle gives the message box time to be raised and recorded before Messages is read.
        TestApp.Settle(500)
        Assert.NotEmpty(TestApp.Messages)
        ' XPO's deferred deletion sets GCRecord instead of removing the row, so a live row is one
        ' whose GCRecord is null.
        Assert.Equal(1, New SqliteProbe().Count("select count(*) from Keywords where KeywordName = @p and GCRecord is null", "Birds" & sId))
        ' A keyword without children goes.
        FocusNode(t, "Owl" & sId)
        TestApp.OnUI(Sub() BarItemOf(t, "btnDelete").PerformClick())
        ' The group now holds no other live child than Owl, but Owl itself has no children, so its
        ' delete goes through.
        Assert.Equal(0, New SqliteProbe().Count("select count(*) from Keywords where KeywordName = @p and GCRecord is null", "Owl" & sId))
    End Sub

    ''' <summary>
    ''' The built-in IPTC category, found by its key "IPTC", refuses deletion with a message and
    ''' keeps its live Categories row.
    ''' </summary>
    <Fact()> Public Sub PermanentCategoryIsNotDeleted()
        Dim t As cSmartTree = Tree(False)
        TestApp.Messages.Clear()
        FocusNode(t, "IPTC")
        TestApp.OnUI(Sub() BarItemOf(t, "btnDelete").PerformClick())
        TestApp.Settle(500)
        Assert.NotEmpty(TestApp.Messages)
        Assert.Equal(1, New SqliteProbe().Count("select count(*) from Categories where FullPath = 'IPTC' and GCRecord is null"))
    End Sub

    ''' <summary>
    ''' Imports a text file whose tabs give each line's depth. Traced: "Animals" at depth 0 gets
    ''' group '0', "\tBirds" at depth 1 goes under Animals, and "\t\tOwl" at depth 2 goes under
    ''' Birds. "\tFish" at depth 1 steps back up and joins Animals again.
    ''' </summary>
    <Fact()> Public Sub ImportKeywordFileBuildsTheGroups()
        Dim sId As String = Guid.NewGuid.ToString("N").Substring(0, 6)
        Dim sFile As String = Path.Combine(TestApp.TestFolder("import1"), "keys.txt")
        ' Lines end with a bare LF, and the file ends with one, so the last line is followed by an
        ' empty one.
        File.WriteAllText(sFile, "Animals" & sId & vbLf & vbTab & "Birds" & sId & vbLf & vbTab & vbTab & "Owl" & sId & vbLf & vbTab & "Fish" & sId & vbLf)
        AnswerInput(Sub() ClickItem("btnImportKeywords"), "DigitalPro Keyword Import", sFile)
        Dim probe As New SqliteProbe
        ' A top-level keyword stores '0' in KeywordGroup rather than an empty value.
        Assert.Equal(1, probe.Count("select count(*) from Keywords where KeywordName = @p and KeywordGroup = '0'", "Animals" & sId))
        Assert.Equal(1, probe.Count("select count(*) from Keywords where KeywordName = @p and KeywordGroup = @p1", "Birds" & sId, "Animals" & sId))
        Assert.Equal(1, probe.Count("select count(*) from Keywords where KeywordName = @p and KeywordGroup = @p1", "Owl" & sId, "Birds" & sId))
        ' A line back up a level joins the group of that level.
        Assert.Equal(1, probe.Count("select count(*) from Keywords where KeywordName = @p and KeywordGroup = @p1", "Fish" & sId, "Animals" & sId))
    End Sub

    ''' <summary>
    ''' Clicking the light table's batch caption item shows a message beginning "Upgrade" instead of
    ''' the dialog. The batch test further down builds the dialog itself to get past this gate.
    ''' </summary>
    <Fact()> Public Sub BatchCaptionStaysAProFeature()
        TestApp.Messages.Clear()
        TestApp.OnUI(Sub() BarItemOf(fMain.cLightTable, "btnImageBatchCaption").PerformClick())
        TestApp.Settle(500)
        Assert.Contains(TestApp.Messages, Function(m) m.StartsWith("Upgrade"))
    End Sub

    ''' <summary>Where on the tree a click hits the node's part of that kind (the real hit test decides).</summary>
    Private Shared Function PointOn(ByVal t As cTree, ByVal n As DevExpress.XtraTreeList.Nodes.TreeListNode, ByVal kind As DevExpress.XtraTreeList.HitInfoType) As Point
        ' Scans the client area every 2 pixels in both directions and returns the first point the
        ' tree's own CalcHitInfo maps to this node and part. The cost is about
        ' (Width/2)×(Height/2) hit tests, and a node scrolled out of view is never found.
        For y As Integer = 0 To t.ClientSize.Height - 1 Step 2
            For x As Integer = 0 To t.ClientSize.Width - 1 Step 2
                Dim hit As DevExpress.XtraTreeList.TreeListHitInfo = t.CalcHitInfo(New Point(x, y))
                If hit.Node Is n AndAlso hit.HitInfoType = kind Then Return New Point(x, y)
            Next
        Next
        ' This is reached when no scanned point hits the part, for example when the node is off
        ' screen or shows no check box.
        Throw New Exception("node " & n.Id & " shows no " & kind.ToString)
    End Function

    ''' <summary>Clicks the check box of a tree node, as the mouse does.</summary>
    Private Shared Sub ClickCheck(ByVal t As cSmartTree, ByVal sKey As String)
        TestApp.OnUI(Sub()
                         Dim tree As cTree = t.TreeControl
                         Dim n As DevExpress.XtraTreeList.Nodes.TreeListNode = tree.FindNodeByKeyID(sKey)
                         Assert.NotNull(n)
                         ' StateImage is the hit area of the node's check box.
                         Dim p As Point = PointOn(tree, n, DevExpress.XtraTreeList.HitInfoType.StateImage)
                         ' Calls the tree's OnMouseDown directly with a left click at client
                         ' coordinates, so the tree's own mouse logic toggles the check. A ticked
                         ' node is unticked by the same call.
                         CallHandler(tree, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, p.X, p.Y, 0))
                     End Sub)
    End Sub

    ''' <summary>
    ''' Counts every keyword link of the image with this path. It gives 0 for an image with no
    ''' keywords and also for a path that has no catalog row.
    ''' </summary>
    Private Shared Function KeywordsOf(ByVal sFile As String) As Integer
        Return New SqliteProbe().Count("select count(*) from ImageKeywords k join Images i on k.Images = i.OID where i.FullPath = @p", sFile)
    End Function

    <Fact()> Public Sub TickedKeywordIsAppliedToTheSelectedImagesOnly()
        Dim sId As String = Guid.NewGuid.ToString("N").Substring(0, 6)
        Dim sDir As String = TestApp.TestFolder("tick" & sId)
        Dim a As String = Samples.MakeJpeg(Path.Combine(sDir, "a.jpg"), 64, 48, Color.Red, New Date(2006, 5, 1, 10, 30, 0))
        Dim b As String = Samples.MakeJpeg(Path.Combine(sDir, "b.jpg"), 64, 48, Color.Blue, New Date(2006, 5, 1, 10, 31, 0))
        ' The keyword is created before the folder is shown and the tree is read, so it already
        ' has a node when ClickCheck looks it up.
        TestApp.OnUI(Sub() DPDB.CreateKeyword("Aa" & sId, "", True))
        ShowFolder(sDir)
        SelectFiles(a)
        Dim t As cSmartTree = Tree(True)
        ClickCheck(t, "Aa" & sId)
        ' Apply gives the ticked keywords to the selected images only, so a gets the link and b
        ' gets none.
        TestApp.OnUI(Sub() BarItemOf(t, "btnApply").PerformClick())
        ' ImageKeywords.Keywords is compared with the keyword's name, which is the key its rows
        ' join by.
        Assert.Equal(1, New SqliteProbe().Count("select count(*) from ImageKeywords k join Images i on k.Images = i.OID where i.FullPath = @p and k.Keywords = @p1", a, "Aa" & sId))
        Assert.Equal(0, KeywordsOf(b))
        ' Sync is off: the file keeps no keyword.
        Assert.False(FileHolds(a, "Aa" & sId))
    End Sub

    <Fact()> Public Sub FilesDroppedOnACategoryNodeJoinIt()
        Dim sId As String = Guid.NewGuid.ToString("N").Substring(0, 6)
        Dim sDir As String = TestApp.TestFolder("drop" & sId)
        Dim a As String = Samples.MakeJpeg(Path.Combine(sDir, "a.jpg"), 64, 48, Color.Red, New Date(2006, 5, 1, 10, 30, 0))
        Dim b As String = Samples.MakeJpeg(Path.Combine(sDir, "b.jpg"), 64, 48, Color.Blue, New Date(2006, 5, 1, 10, 31, 0))
        ' The category's full path equals its name, and the tree finds nodes by that full path.
        TestApp.OnUI(Sub() DPDB.CreateCategory("Aa" & sId, "Aa" & sId, "0", False))
        Dim t As cSmartTree = Tree(False)
        TestApp.OnUI(Sub()
                         Dim tree As cTree = t.TreeControl
                         ' RefreshTree(True) rebuilds the nodes so that the category created just
                         ' above can be found.
                         tree.RefreshTree(True)
                         Dim n As DevExpress.XtraTreeList.Nodes.TreeListNode = tree.FindNodeByKeyID("Aa" & sId)
                         Assert.NotNull(n)
                         ' DragEventArgs carries screen coordinates, so the client point from the
                         ' hit test is converted. The tree's drop handler then resolves it back to
                         ' the same node.
                         Dim p As Point = tree.PointToScreen(PointOn(tree, n, DevExpress.XtraTreeList.HitInfoType.Cell))
                         ' FileDrop with a string array of paths is the form Windows Forms uses
                         ' for files dragged from the shell.
                         Dim data As New DataObject(DataFormats.FileDrop, New String() {a, b})
                         ' No key state is passed, and Copy is both allowed and chosen.
                         CallHandler(tree, "OnDragDrop", New DragEventArgs(data, 0, p.X, p.Y, DragDropEffects.Copy, DragDropEffects.Copy))
                     End Sub)
        For Each f As String In New String() {a, b}
            ' ImageCategories.Categories is compared with the category's full path. Each dropped
            ' file must gain exactly one link.
            Assert.Equal(1, New SqliteProbe().Count("select count(*) from ImageCategories c join Images i on c.Images = i.OID where i.FullPath = @p and c.Categories = @p1", f, "Aa" & sId))
        Next
    End Sub

    ''' <summary>
    ''' Runs three rounds of the Properties IPTC tab on one image: set City and two keywords, then
    ''' empty City and untick one, then cancel a typed City and untick the last. After each round,
    ''' the file, its .xmp sidecar, the catalog and the keyword tree are checked.
    ''' </summary>
    <Fact()> Public Sub PropertiesIPTCTabWritesTheCaptionToCatalogAndFile()
        Dim sId As String = Guid.NewGuid.ToString("N").Substring(0, 6)
        Dim sDir As String = TestApp.TestFolder("props" & sId)
        Dim a As String = Samples.MakeJpeg(Path.Combine(sDir, "a.jpg"), 64, 48, Color.Red, New Date(2006, 5, 1, 10, 30, 0))
        TestApp.OnUI(Sub()
                         DPDB.CreateKeyword("Glacier" & sId, "", False)
                         DPDB.CreateKeyword("Crevasse" & sId, "", False)
                         ' The tree is refreshed so both new keywords have nodes for the Tag
                         ' checks below.
                         fMain.treeKeywords.RefreshTree()
                     End Sub)
        ShowFolder(sDir)
        SelectFiles(a)
        ' Each call opens a fresh dialog through the IPTC properties item, and the test uses it
        ' three times.
        Dim openProps As Func(Of frmImageProperties) = Function() CType(OpenModal(Sub() ClickItem("btnImagePropertiesIPTC"), Function(f) TypeOf f Is frmImageProperties), frmImageProperties)
        Dim props As frmImageProperties = openProps()
        Assert.NotNull(props)
        AssignInEditor(props.ctlIPTC.btnKeywords, "Glacier" & sId, "Crevasse" & sId)
        TestApp.OnUI(Sub()
                         ' The field is focused before its text is set, as a user's click into it
                         ' would do.
                         props.ctlIPTC.lblIPTCCity.Focus()
                         props.ctlIPTC.lblIPTCCity.Text = "Nairobi" & sId
                         props.btnOK.PerformClick()
                     End Sub)
        TestApp.Settle(500)
        ' One condition covers both the City text and one of the keywords reaching the JPEG.
        Assert.True(WaitFor(Function() FileHolds(a, "Nairobi" & sId) AndAlso FileHolds(a, "Crevasse" & sId)))
        Dim sql As String = "select count(*) from Images i join Image_IPTC_Data p on i.IPTC = p.OID where i.FullPath = @p and p.City = @p1"
        Assert.Equal(1, New SqliteProbe().Count(sql, a, "Nairobi" & sId))
        ' The Keywords pane shows the image's new keywords at once.
        Dim keys As cSmartTree = Tree(True)
        ' The keyword node's Tag reads 1 while the selected image holds the keyword, with no
        ' refresh between the OK and this read.
        Assert.Equal(1, TestApp.OnUI(Function() CInt(keys.TreeControl.FindNodeByKeyID("Crevasse" & sId).Tag)))

        ' The City emptied and a keyword un-ticked leave the file, its sidecar and the catalog.
        props = openProps()
        ' The dialog reopens with both keywords ticked, so clicking Crevasse alone unticks it and
        ' leaves Glacier.
        AssignInEditor(props.ctlIPTC.btnKeywords, "Crevasse" & sId)
        TestApp.OnUI(Sub()
                         props.ctlIPTC.lblIPTCCity.Focus()
                         props.ctlIPTC.lblIPTCCity.Text = ""
                         props.btnOK.PerformClick()
                     End Sub)
        Assert.True(WaitFor(Function() Not FileHolds(a, "Crevasse" & sId)))
        ' Both the JPEG and the .xmp sidecar beside it must keep Glacier and lose Nairobi.
        For Each f As String In New String() {a, Path.ChangeExtension(a, ".xmp")}
            Assert.True(FileHolds(f, "Glacier" & sId) AndAlso Not FileHolds(f, "Nairobi" & sId), f)
        Next
        ' Emptying the field leaves an empty City element in the sidecar rather than the old
        ' value.
        Assert.True(FileHolds(Path.ChangeExtension(a, ".xmp"), "<photoshop:City />"))
        Assert.Equal(0, New SqliteProbe().Count(sql, a, "Nairobi" & sId))
        ' Only the Glacier link is left, so the count is 1.
        Assert.Equal(1, KeywordsOf(a))
        ' The same node's Tag now reads 0 because the image no longer holds Crevasse.
        Assert.Equal(0, TestApp.OnUI(Function() CInt(keys.TreeControl.FindNodeByKeyID("Crevasse" & sId).Tag)))

        ' A City typed and cancelled is dropped: reopened, the dialog shows none, and its OK writes none.
        props = openProps()
        TestApp.OnUI(Sub()
                         props.ctlIPTC.lblIPTCCity.Focus()
                         props.ctlIPTC.lblIPTCCity.Text = "Mombasa" & sId
                         ' Cancel must discard the typed City, since the reopened dialog has to
                         ' show an empty field.
                         props.btnCancel.PerformClick()
                     End Sub)
        props = openProps()
        Assert.Equal("", TestApp.OnUI(Function() props.ctlIPTC.lblIPTCCity.Text))
        ' Glacier is the only ticked keyword, so this click leaves none.
        AssignInEditor(props.ctlIPTC.btnKeywords, "Glacier" & sId)
        TestApp.OnUI(Sub() props.btnOK.PerformClick())
        Assert.True(WaitFor(Function() Not FileHolds(a, "Glacier" & sId)))
        Assert.False(FileHolds(Path.ChangeExtension(a, ".xmp"), "Glacier" & sId))
        Assert.False(FileHolds(a, "Mombasa" & sId))
        ' The cancelled City never reaches the file or the catalog, even after a later OK.
        Assert.Equal(0, New SqliteProbe().Count(sql, a, "Mombasa" & sId))
    End Sub

    ''' <summary>Ticks a node in the tree dialog that an Assign... button of the IPTC editor opens, and applies it.</summary>
    Private Shared Sub AssignInEditor(ByVal btn As DevExpress.XtraEditors.SimpleButton, ByVal ParamArray sKeys() As String)
        ' Clicking the Assign... button opens a frmTree, which is captured so its tree can be
        ' worked directly.
        Dim ft As frmTree = CType(OpenModal(Sub() btn.PerformClick(), Function(f) TypeOf f Is frmTree), frmTree)
        Assert.NotNull(ft)
        For Each sKey As String In sKeys
            ' The catalog holds many keywords by now: the node is scrolled into view first.
            FocusNode(ft.cTree, sKey)
            ' ClickCheck toggles the node, so a key passed here that is already ticked ends up
            ' unticked. The later rounds of the tests rely on this.
            ClickCheck(ft.cTree, sKey)
        Next
        TestApp.OnUI(Sub() BarItemOf(ft.cTree, "btnApply").PerformClick())
        ' The editor fills its list once ShowDialog has returned, which clears Modal.
        Assert.True(WaitFor(Function() Not TestApp.OnUI(Function() ft.Visible OrElse ft.Modal)))
    End Sub

    ''' <summary>
    ''' An image whose sidecar another program wrote, in the standard forms: caption and byline
    ''' given in Properties › IPTC land in the sidecar in those forms, next to the credit, scene
    ''' and subject code it held.
    ''' </summary>
    <Fact()> Public Sub PropertiesIPTCTabKeepsTheFormsOfAnotherProgramsSidecar()
        ' A unique suffix is added to every value so the checks cannot match older text.
        Dim sId As String = Guid.NewGuid.ToString("N").Substring(0, 6)
        Dim a As String = Samples.MakeJpeg(Path.Combine(TestApp.TestFolder("sidecar" & sId), "a.jpg"), 64, 48, Color.Red, New Date(2006, 5, 1, 10, 30, 0))
        Dim sSidecar As String = Path.ChangeExtension(a, ".xmp")
        ' The sidecar is written before the folder is shown. It holds the caption as a
        ' dc:description rdf:Alt with x-default language, a photoshop:Credit, and Scene and
        ' SubjectCode as rdf:Bag lists.
        File.WriteAllText(sSidecar, "<x:xmpmeta xmlns:x=""adobe:ns:meta/""><rdf:RDF xmlns:rdf=""http://www.w3.org/1999/02/22-rdf-syntax-ns#"">" &
            "<rdf:Description rdf:about="""" xmlns:dc=""http://purl.org/dc/elements/1.1/"" xmlns:photoshop=""http://ns.adobe.com/photoshop/1.0/"" xmlns:Iptc4xmpCore=""http://iptc.org/std/Iptc4xmpCore/1.0/xmlns/"">" &
            "<dc:description><rdf:Alt><rdf:li xml:lang=""x-default"">Old" & sId & "</rdf:li></rdf:Alt></dc:description>" &
            "<photoshop:Credit>Agency" & sId & "</photoshop:Credit>" &
            "<Iptc4xmpCore:Scene><rdf:Bag><rdf:li>S" & sId & "</rdf:li></rdf:Bag></Iptc4xmpCore:Scene>" &
            "<Iptc4xmpCore:SubjectCode><rdf:Bag><rdf:li>C" & sId & "</rdf:li></rdf:Bag></Iptc4xmpCore:SubjectCode>" &
            "</rdf:Description></rdf:RDF></x:xmpmeta>")
        ShowFolder(Path.GetDirectoryName(a))
        SelectFiles(a)
        Dim props As frmImageProperties = CType(OpenModal(Sub() ClickItem("btnImagePropertiesIPTC"), Function(f) TypeOf f Is frmImageProperties), frmImageProperties)
        TestApp.OnUI(Sub()
                         props.ctlIPTC.txtIPTCCaption.Focus()
                         props.ctlIPTC.txtIPTCCaption.Text = "New" & sId
                         ' Caption and byline are each focused before their text is set, and OK is
                         ' pressed only after both are filled.
                         props.ctlIPTC.lblIPTCByline.Focus()
                         props.ctlIPTC.lblIPTCByline.Text = "Ann" & sId
                         props.btnOK.PerformClick()
                     End Sub)
        ' The test waits for the new caption in the sidecar before parsing it, so the file is read
        ' only after the write.
        Assert.True(WaitFor(Function() FileHolds(sSidecar, "New" & sId)))
        Dim doc As New Xml.XmlDocument
        doc.Load(sSidecar)
        ' XPath matches by namespace URI, so each prefix used in the queries below is registered
        ' with the URI the sidecar declares.
        Dim ns As New Xml.XmlNamespaceManager(doc.NameTable)
        ns.AddNamespace("rdf", "http://www.w3.org/1999/02/22-rdf-syntax-ns#")
        ns.AddNamespace("dc", "http://purl.org/dc/elements/1.1/")
        ns.AddNamespace("photoshop", "http://ns.adobe.com/photoshop/1.0/")
        ns.AddNamespace("Iptc4xmpCore", "http://iptc.org/std/Iptc4xmpCore/1.0/xmlns/")
        ' The caption replaces the old text inside the same Alt item.
        Assert.Equal("New" & sId, doc.SelectSingleNode("//dc:description/rdf:Alt/rdf:li", ns).InnerText)
        ' InnerText collects the byline whatever list structure dc:creator holds it in.
        Assert.Equal("Ann" & sId, doc.SelectSingleNode("//dc:creator", ns).InnerText)
        ' Credit, Scene and SubjectCode were never edited in the dialog, and each must come
        ' through unchanged.
        Assert.Equal("Agency" & sId, doc.SelectSingleNode("//photoshop:Credit", ns).InnerText)
        Assert.Equal("S" & sId, doc.SelectSingleNode("//Iptc4xmpCore:Scene/rdf:Bag/rdf:li", ns).InnerText)
        Assert.Equal("C" & sId, doc.SelectSingleNode("//Iptc4xmpCore:SubjectCode/rdf:Bag/rdf:li", ns).InnerText)
    End Sub

    ''' <summary>
    ''' The batch caption dialog (beyond the Pro gate of its menu item, opened as that item opens it):
    ''' a field typed in its IPTC editor, and a keyword and an IPTC category ticked through its Assign...
    ''' buttons, go into each selected image and its catalog row; a template saved from it holds the field.
    ''' A second run on one image, with a keyword it holds and a new one, writes each keyword once and
    ''' keeps the first run's values in its sidecar.
    ''' </summary>
    <Fact()> Public Sub BatchCaptionWritesTheSelectedImagesAndSavesATemplate()
        ' All three images share one folder, and only a and b are selected for the first run.
        Dim sId As String = Guid.NewGuid.ToString("N").Substring(0, 6)
        Dim sDir As String = TestApp.TestFolder("batch" & sId)
        Dim a As String = Samples.MakeJpeg(Path.Combine(sDir, "a.jpg"), 64, 48, Color.Red, New Date(2006, 5, 1, 10, 30, 0))
        Dim b As String = Samples.MakeJpeg(Path.Combine(sDir, "b.jpg"), 64, 48, Color.Green, New Date(2006, 5, 1, 10, 31, 0))
        Dim c As String = Samples.MakeJpeg(Path.Combine(sDir, "c.jpg"), 64, 48, Color.Blue, New Date(2006, 5, 1, 10, 32, 0))
        TestApp.OnUI(Sub()
                         DPDB.CreateKeyword("Reef" & sId, "", False)
                         DPDB.CreateKeyword("Kelp" & sId, "", False)
                         ' The category sits under IPTC with full path "IPTC\Coast…", which is the
                         ' key that the category Assign... tree looks it up by.
                         DPDB.CreateCategory("Coast" & sId, "IPTC\Coast" & sId, "IPTC", False)
                     End Sub)
        ShowFolder(sDir)
        SelectFiles(a)
        ' With False, b joins a in the selection, as the checks on both below show. The True calls
        ' in the other tests move the selection instead.
        TestApp.OnUI(Sub() frmMain.pubImages.SelectCells(CShort(CellOf(b)), 1, False))
        ' The form is built, initialised and shown here instead of through the gated menu item.
        ' OpenModal returns it once it is up, so the same lambda serves both runs.
        Dim openDialog As Func(Of frmBatchCaption) = Function() CType(OpenModal(Sub()
                                                                                    fMain.fBatchCaption = New frmBatchCaption
                                                                                    fMain.fBatchCaption.init()
                                                                                    fMain.fBatchCaption.ShowDialog()
                                                                                End Sub, Function(f) TypeOf f Is frmBatchCaption), frmBatchCaption)
        Dim fb As frmBatchCaption = openDialog()
        Assert.NotNull(fb)
        ' Cancel in Finally closes the dialog even when an assertion fails, so later tests do not
        ' start under a modal form.
        Try
            TestApp.OnUI(Sub()
                             fb.CtlIPTCEdit.lblIPTCCity.Focus()
                             fb.CtlIPTCEdit.lblIPTCCity.Text = "Mombasa" & sId
                         End Sub)
            AssignInEditor(fb.CtlIPTCEdit.btnKeywords, "Reef" & sId)
            AssignInEditor(fb.CtlIPTCEdit.btnCategories, "IPTC\Coast" & sId)
            Dim sTemplate As String = Path.Combine(sDir, "coast.xmp")
            ' Saving the template answers the file dialog with this path. The saved file is
            ' checked before Apply, so it reflects only the editor's fields.
            AnswerFileDialog(Sub() fb.btnSaveIPTC.PerformClick(), "", sTemplate)
            Assert.True(FileHolds(sTemplate, "Mombasa" & sId))
            TestApp.OnUI(Sub() fb.btnApply.PerformClick())
            Assert.True(WaitFor(Function() FileHolds(a, "Mombasa" & sId) AndAlso FileHolds(b, "Mombasa" & sId)))
            Assert.False(FileHolds(c, "Mombasa" & sId))
            ' c was never selected, so it gets no City and no keyword links.
            Assert.Equal(0, KeywordsOf(c))
            Dim sql As String = "select count(*) from Images i join Image_IPTC_Data p on i.IPTC = p.OID where i.FullPath = @p and p.City = @p1"
            Assert.Equal(1, New SqliteProbe().Count(sql, a, "Mombasa" & sId))
            Assert.Equal(1, New SqliteProbe().Count(sql, b, "Mombasa" & sId))
            For Each f As String In New String() {a, b}
                ' The file carries the category's short name, while the catalog stores its full
                ' path.
                Assert.True(FileHolds(f, "Reef" & sId) AndAlso FileHolds(f, "Coast" & sId))
                Assert.Equal(1, New SqliteProbe().Count("select count(*) from ImageKeywords k join Images i on k.Images = i.OID where i.FullPath = @p and k.Keywords = @p1", f, "Reef" & sId))
                Assert.Equal(1, New SqliteProbe().Count("select count(*) from ImageCategories c join Images i on c.Images = i.OID where i.FullPath = @p and c.Categories = @p1", f, "IPTC\Coast" & sId))
            Next
        Finally
            TestApp.OnUI(Sub() fb.btnCancel.PerformClick())
        End Try

        ' The second run selects only a, where Reef is already held and Kelp is new.
        SelectFiles(a)
        fb = openDialog()
        Try
            AssignInEditor(fb.CtlIPTCEdit.btnKeywords, "Reef" & sId, "Kelp" & sId)
            TestApp.OnUI(Sub() fb.btnApply.PerformClick())
            Assert.True(WaitFor(Function() FileHolds(a, "Kelp" & sId)))
        Finally
            TestApp.OnUI(Sub() fb.btnCancel.PerformClick())
        End Try
        ' The raw bytes are read as text with one character per byte, so a name can be found
        ' inside binary JPEG data.
        Dim sFile As String = System.Text.Encoding.GetEncoding(28591).GetString(File.ReadAllBytes(a))
        ' Splitting on the name gives one more piece than there are occurrences. One "Reef…" gives
        ' 2 pieces, so the result is 1, showing the second run did not write Reef twice. The next
        ' line shows the first run's Coast also survived once.
        Assert.Equal(1, sFile.Split(New String() {"Reef" & sId}, StringSplitOptions.None).Length - 1)
        Assert.Equal(1, sFile.Split(New String() {"Coast" & sId}, StringSplitOptions.None).Length - 1)
        Dim sSidecar As String = Path.ChangeExtension(a, ".xmp")
        ' The sidecar keeps the first run's City alongside both keywords.
        For Each sText As String In New String() {"Mombasa" & sId, "Reef" & sId, "Kelp" & sId}
            Assert.True(FileHolds(sSidecar, sText), sText)
        Next
    End Sub

    ''' <summary>
    ''' Double-clicking a keyword node shows every image holding it, including one outside the shown
    ''' folder. A category does the same with sub-categories on: its own and sub-category images
    ''' appear, but not those of a sibling whose name begins the same.
    ''' </summary>
    <Fact()> Public Sub DoubleClickOnAKeywordShowsItsImages()
        Dim sId As String = Guid.NewGuid.ToString("N").Substring(0, 6)
        Dim sDir As String = TestApp.TestFolder("dblclick" & sId)
        Dim a As String = Samples.MakeJpeg(Path.Combine(sDir, "a.jpg"), 64, 48, Color.Red, New Date(2006, 5, 1, 10, 30, 0))
        Dim b As String = Samples.MakeJpeg(Path.Combine(sDir, "b.jpg"), 64, 48, Color.Blue, New Date(2006, 5, 1, 10, 31, 0))
        ' The third image is put in a different folder, so the result cannot come from the folder
        ' already shown.
        Dim other As String = Samples.MakeJpeg(Path.Combine(TestApp.TestFolder("dblother" & sId), "c.jpg"), 64, 48, Color.Blue, New Date(2006, 5, 1, 10, 31, 0))
        TestApp.OnUI(Sub()
                         For Each f As String In New String() {a, other}
                             Dim img As New clImage
                             ' Each image is tagged through clImage itself (Init, MetaLoad on the
                             ' catalog session, AddKeywordByName, MetaSave) rather than through
                             ' the UI.
                             img.Init(f, True)
                             img.MetaLoad(DPDB.dbSession, False, True, False, True)
                             img.Meta.AddKeywordByName("Aa" & sId, False, True)
                             img.MetaSave(True)
                         Next
                     End Sub)
        ShowFolder(sDir)
        Dim t As cSmartTree = Tree(True)
        ' The tree is rebuilt so the keyword added through clImage has a node to focus.
        TestApp.OnUI(Sub() t.TreeControl.RefreshTree(True))
        FocusNode(t, "Aa" & sId)
        TestApp.OnUI(Sub() CallHandler(t.TreeControl, "OnDoubleClick", EventArgs.Empty))
        TestApp.Settle(500)
        Dim shown As List(Of String) = TestApp.OnUI(Function()
                                                         Dim l As New List(Of String)
                                                         ' The shown paths are sorted so the comparison does
                                                         ' not depend on display order.
                                                         For Each img As clImage In frmMain.pubImages.ImgCollection.Values : l.Add(img.sFullPath) : Next
                                                         l.Sort()
                                                         Return l
                                                     End Function)
        Dim expected As New List(Of String)(New String() {a, other})
        expected.Sort()
        Assert.Equal(expected, shown)

        ' With sub-categories shown, a category shows its own and its sub-categories' images, not
        ' those of a sibling whose name starts the same.
        TestApp.OnUI(Sub()
                         ' a gets "Bb…", b gets the sibling "Bb…s" that shares the prefix, and
                         ' other gets the sub-category "Bb…\Heron". The short name is the text
                         ' after the last backslash, so "Bb…\Heron" gives "Heron". With no
                         ' backslash, LastIndexOf returns -1 and Substring(0) keeps the whole
                         ' string.
                         For Each p As KeyValuePair(Of String, String) In {New KeyValuePair(Of String, String)(a, "Bb" & sId), New KeyValuePair(Of String, String)(b, "Bb" & sId & "s"), New KeyValuePair(Of String, String)(other, "Bb" & sId & "\Heron")}
                             Dim img As New clImage
                             img.Init(p.Key, True)
                             img.MetaLoad(DPDB.dbSession, False, True, False, True)
                             img.Meta.AddCategoryByName(p.Value.Substring(p.Value.LastIndexOf("\") + 1), p.Value, False, True)
                             img.MetaSave(True)
                         Next
                         ' The setting is global and is turned off again in Finally.
                         dpSettings_Renamed.bDisplaySubCategories = True
                     End Sub)
        Try
            Dim c As cSmartTree = Tree(False)
            TestApp.OnUI(Sub() c.TreeControl.RefreshTree(True))
            FocusNode(c, "Bb" & sId)
            TestApp.OnUI(Sub() CallHandler(c.TreeControl, "OnDoubleClick", EventArgs.Empty))
            TestApp.Settle(500)
            ' The expected list is again a and other. b would appear only if the filter matched
            ' the path prefix alone.
            Assert.Equal(expected, TestApp.OnUI(Function() frmMain.pubImages.ImgCollection.Values.Cast(Of clImage)().Select(Function(i) i.sFullPath).OrderBy(Function(s) s).ToList()))
        Finally
            TestApp.OnUI(Sub() dpSettings_Renamed.bDisplaySubCategories = False)
        End Try
    End Sub

    ''' <summary>
    ''' Dropping one keyword node onto another makes the target its group in the catalog.
    ''' </summary>
    <Fact()> Public Sub DraggingAKeywordOntoAnotherRegroupsIt()
        Dim sId As String = Guid.NewGuid.ToString("N").Substring(0, 6)
        TestApp.OnUI(Sub()
                         DPDB.CreateKeyword("Aa" & sId, "", False)
                         DPDB.CreateKeyword("Ab" & sId, "", True)
                     End Sub)
        Dim t As cSmartTree = Tree(True)
        TestApp.OnUI(Sub()
                         Dim tree As cTree = t.TreeControl
                         Dim moved As DevExpress.XtraTreeList.Nodes.TreeListNode = tree.FindNodeByKeyID("Ab" & sId)
                         Dim target As DevExpress.XtraTreeList.Nodes.TreeListNode = tree.FindNodeByKeyID("Aa" & sId)
                         Dim p As Point = tree.PointToScreen(PointOn(tree, target, DevExpress.XtraTreeList.HitInfoType.Cell))
                         Dim data As New DataObject()
                         ' The moved node is stored under its TreeListNode type as the data
                         ' format, which is what the drop handler reads.
                         data.SetData(GetType(DevExpress.XtraTreeList.Nodes.TreeListNode), moved)
                         CallHandler(tree, "OnDragDrop", New DragEventArgs(data, 0, p.X, p.Y, DragDropEffects.Move, DragDropEffects.Move))
                     End Sub)
        ' Ab's KeywordGroup now holds Aa's name.
        Assert.Equal(1, New SqliteProbe().Count("select count(*) from Keywords where KeywordName = @p and KeywordGroup = @p1", "Ab" & sId, "Aa" & sId))
    End Sub

    ''' <summary>
    ''' With delayed writing on, the catalog gets the State value at once, while the file receives
    ''' it later.
    ''' </summary>
    <Fact()> Public Sub WithBackgroundWritingTheWriterThreadTagsTheFile()
        Dim sId As String = Guid.NewGuid.ToString("N").Substring(0, 6)
        Dim a As String = Samples.MakeJpeg(Path.Combine(TestApp.TestFolder("delayed" & sId), "a.jpg"), 64, 48, Color.Red, New Date(2006, 5, 1, 10, 30, 0))
        ShowFolder(Path.GetDirectoryName(a))
        SelectFiles(a)
        ' This is another global setting, reset in Finally so later tests write directly.
        dpSettings_Renamed.bDelayedWrite = True
        Try
            Dim props As frmImageProperties = CType(OpenModal(Sub() ClickItem("btnImagePropertiesIPTC"), Function(f) TypeOf f Is frmImageProperties), frmImageProperties)
            Assert.NotNull(props)
            TestApp.OnUI(Sub()
                             props.ctlIPTC.lblIPTCState.Focus()
                             props.ctlIPTC.lblIPTCState.Text = "Coast" & sId
                             props.btnOK.PerformClick()
                         End Sub)
            ' The catalog has the value at once; the file gets it from the writer thread.
            Assert.Equal(1, New SqliteProbe().Count("select count(*) from Images i join Image_IPTC_Data p on i.IPTC = p.OID where i.FullPath = @p and p.State = @p1", a, "Coast" & sId))
            Assert.True(WaitFor(Function() FileHolds(a, "Coast" & sId)))
            ' The test also waits for the image row's WriteState to return to 0 after the file has
            ' the value.
            Assert.True(WaitFor(Function() New SqliteProbe().Count("select count(*) from Images where FullPath = @p and WriteState = 0", a) = 1))
        Finally
            dpSettings_Renamed.bDelayedWrite = False
        End Try
    End Sub

    ''' <summary>
    ''' Text typed into the light table's keyword box that is not in its list becomes new keywords
    ''' given to the selected image only.
    ''' </summary>
    <Fact()> Public Sub KeywordTypedInTheLightTableBoxIsCreatedAndGivenToTheSelection()
        Dim sId As String = Guid.NewGuid.ToString("N").Substring(0, 6)
        Dim sDir As String = TestApp.TestFolder("keybox" & sId)
        Dim a As String = Samples.MakeJpeg(Path.Combine(sDir, "a.jpg"), 64, 48, Color.Red, New Date(2006, 5, 1, 10, 30, 0))
        Dim b As String = Samples.MakeJpeg(Path.Combine(sDir, "b.jpg"), 64, 48, Color.Blue, New Date(2006, 5, 1, 10, 31, 0))
        ShowFolder(sDir)
        SelectFiles(a)
        ' Any question the handler asks is answered Yes.
        TestApp.MessageAnswer = DialogResult.Yes
        ' Two keywords typed at once, the box's ProcessNewValue as the editor raises it for text not in its list.
        CallHandler(fMain.cLightTable, "RepositoryItemLookUpEditKeyword_ProcessNewValue", Nothing, New DevExpress.XtraEditors.Controls.ProcessNewValueEventArgs("Kestrel" & sId & ", Falcon" & sId))
        Dim sql As String = "select count(*) from ImageKeywords k join Images i on k.Images = i.OID where i.FullPath = @p and k.Keywords = @p1"
        Assert.Equal(1, New SqliteProbe().Count(sql, a, "Kestrel" & sId))
        Assert.Equal(1, New SqliteProbe().Count(sql, a, "Falcon" & sId))
        ' b was not selected and gains no keyword links.
        Assert.Equal(0, KeywordsOf(b))
    End Sub
End Class
End Namespace





