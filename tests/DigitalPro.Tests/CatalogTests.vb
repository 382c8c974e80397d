Imports DevExpress.Xpo
Imports DevExpress.Data.Filtering
Imports DigitalPro.imageDB

Namespace DigitalPro
''' <summary>
''' What the catalog tests share: menu items raised the way the bar manager
''' raises them, the program's own private handlers, waiting on the background threads, and a
''' look at the catalog file itself.
''' </summary>
Friend Module CatalogDriver
    ''' <summary>Raises the ItemClick of the main window's bar item of that name.</summary>
    Friend Sub ClickItem(ByVal sName As String)
        ' PerformClick on the named item stands in for a user's click, so the item's ItemClick
        ' handlers run just as they do from the menu.
        TestApp.OnUI(Sub() MainItem(sName).PerformClick())
    End Sub
    ''' <summary>Calls a method of the program that only its own events reach.</summary>
    Friend Function CallHandler(ByVal target As Object, ByVal sName As String, ParamArray args() As Object) As Object
        ' Static methods are not searched. If no instance method has that name, m is Nothing and
        ' the invoke fails. If the name is overloaded, GetMethod throws AmbiguousMatchException.
        Dim m As Reflection.MethodInfo = target.GetType().GetMethod(sName, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public)
        ' An exception thrown inside the handler reaches the caller wrapped in a
        ' TargetInvocationException. With no extra arguments, args is an empty array, which suits
        ' a handler that takes no parameters.
        Return TestApp.OnUI(Function() m.Invoke(target, args))
    End Function

    ''' <summary>The catalog row of a file, read by the UI thread's session.</summary>
    Friend Function CatalogRow(ByVal sFile As String) As ImageMetaData
        ' The path is matched in lower case, the same form WaitCataloged queries with. The False
        ' argument keeps deleted objects out of the search.
        Return TestApp.OnUI(Function() CType(DPDB.dbSession.FindObject(GetType(ImageMetaData), New BinaryOperator("FullPath", LCase(sFile), BinaryOperatorType.Equal), False), ImageMetaData))
    End Function

    ''' <summary>Runs f on a thread of its own: its first DPDB.dbSession opens a new session, as a restart would.</summary>
    Friend Function OnNewSession(Of T)(ByVal f As Func(Of T)) As T
        ' The worker thread writes result and err. They are read only after Join, so the worker's
        ' writes are complete before they are read here.
        Dim result As T
        Dim err As Exception = Nothing
        Dim th As New Threading.Thread(Sub()
                                           Try
                                               result = f()
                                           Catch ex As Exception
                                               err = ex
                                           End Try
                                       End Sub)
        th.Start()
        th.Join()
        ' The worker's exception becomes the InnerException, so its own stack trace survives the
        ' rethrow on the calling thread.
        If err IsNot Nothing Then Throw New Exception("On a new session", err)
        Return result
    End Function

    ''' <summary>Waits until the background catalog thread has stored every file.</summary>
    Friend Function WaitCataloged(ByVal ParamArray files() As String) As Boolean
        ' Each poll builds a new SqliteProbe with its own connection, so it sees only rows already
        ' written to the file. A path must have exactly one row: a missing row or a duplicate
        ' keeps the wait going. With no files, TrueForAll is true at once.
        Return WaitFor(Function() Array.TrueForAll(files, Function(f) New SqliteProbe().Count("select count(*) from Images where FullPath = @p", LCase(f)) = 1))
    End Function
End Module

''' <summary>Reads the catalog file with a connection of its own, as the next start of the program would.</summary>
Friend Class SqliteProbe
    Friend Shared Function CatalogFile() As String
        ' Two nested two-argument Combine calls build WorkingDir/Catalogs/DigitalPro_Catalog.mdb.
        ' The file keeps its .mdb name even though it is opened as SQLite.
        Return Path.Combine(Path.Combine(dpSettings_Renamed.sWorkingDir, "Catalogs"), "DigitalPro_Catalog.mdb")
    End Function

    Friend Function Count(ByVal sql As String, ParamArray values() As Object) As Integer
        ' The connection type is found by name at run time, so the tests need no compile-time
        ' reference to Mono.Data.Sqlite. If the assembly cannot be loaded, t is Nothing and
        ' CreateInstance throws.
        Dim t As Type = Type.GetType("Mono.Data.Sqlite.SqliteConnection, Mono.Data.Sqlite")
        Using cn As System.Data.IDbConnection = CType(Activator.CreateInstance(t, "Data Source=" & CatalogFile()), System.Data.IDbConnection)
            cn.Open()
            Using cmd As System.Data.IDbCommand = cn.CreateCommand()
                cmd.CommandText = sql
                For i As Integer = 0 To values.Length - 1
                    Dim prm As System.Data.IDbDataParameter = cmd.CreateParameter()
                    ' Parameters are named by position. With values ("x", "y"), @p gets "x" and
                    ' @p1 gets "y", matching the two placeholders in the category query below.
                    prm.ParameterName = If(i = 0, "@p", "@p" & i.ToString)
                    prm.Value = values(i)
                    cmd.Parameters.Add(prm)
                Next
                ' ExecuteScalar returns the first column of the first row. SQLite's count(*) comes
                ' back as a 64-bit integer, and CInt narrows it.
                Return CInt(cmd.ExecuteScalar())
            End Using
        End Using
    End Function
End Class

''' <summary>
''' The Program collection is shared with CardTests, so xUnit runs these tests one after another
''' instead of alongside the card tests.
''' </summary>
<Collection("Program")> Public Class CatalogTests
    ''' <summary>Chooses an item the program added to the cabinet's context menu of a folder.</summary>
    Private Sub CabinetMenu(ByVal sDir As String, ByVal sCaption As String)
        Dim node As Object = TestApp.OnUI(Function()
                                              fMain.ctlFileImages.folderTree.SelectNode(sDir, Nothing, False)
                                              Return CObj(fMain.ctlFileImages.folderTree.SelectedNode)
                                          End Function)
        Assert.NotNull(node)
        ' The node must carry the requested path; otherwise the menu command would act on some
        ' other folder.
        Assert.Equal(sDir, CType(node, SkySoftware.FolderViewControl.FOVTreeNode).Path)
        ' The event arguments carry the menu caption and the selected node, which is all the
        ' folder view passes to the handler when a custom menu item is chosen.
        CallHandler(fMain.ctlFileImages, "FileCabinet_CustomContextMenuItemSelect", fMain.ctlFileImages.folderTree, New SkySoftware.FolderViewControl.FolderViewCustomContextMenuItemSelectEventArgs(sCaption, node))
    End Sub

    Private Function MakeOf(ByVal sFile As String) As String
        Return OnNewSession(Function()
                                ' The read runs on a fresh session, so it reflects what was stored
                                ' in the catalog, not objects cached by the UI thread's session.
                                ' The path is matched exactly as given, not lowercased.
                                Dim m As ImageMetaData = CType(DPDB.dbSession.FindObject(GetType(ImageMetaData), New BinaryOperator("FullPath", sFile, BinaryOperatorType.Equal)), ImageMetaData)
                                ' An empty string when there is no row or no EXIF lets callers
                                ' poll until the expected make appears.
                                Return If(m Is Nothing OrElse m.EXIF Is Nothing, "", m.EXIF.Make)
                            End Function)
    End Function

    <Fact()> Public Sub CatalogFolderFromTheCabinetStoresEachImageOfTheTree()
        Dim sDir As String = TestApp.TestFolder(Path.Combine("cabinet", "catalog1"))
        Dim a As String = Samples.MakeJpeg(Path.Combine(sDir, "a.jpg"), 64, 48, Color.Red, New Date(2006, 5, 1, 10, 30, 0))
        Directory.CreateDirectory(Path.Combine(sDir, "Day2"))
        Dim b As String = Samples.MakeJpeg(Path.Combine(sDir, "Day2/b.jpg"), 64, 48, Color.Blue, New Date(2006, 5, 2, 11, 0, 0), "Canon", "Canon EOS 20D")
        ' Setting the answer to Yes beforehand means any question the command asks is answered
        ' Yes.
        TestApp.MessageAnswer = DialogResult.Yes
        CabinetMenu(sDir, "Catalog Folder")
        Assert.True(WaitCataloged(a, b))
        Assert.Equal("Canon", MakeOf(b))
        Assert.Equal(New Date(2006, 5, 2, 11, 0, 0), OnNewSession(Function() CType(DPDB.dbSession.FindObject(GetType(ImageMetaData), New BinaryOperator("FullPath", b, BinaryOperatorType.Equal)), ImageMetaData).CaptureDate))
        ' Each image is linked to the category of its own folder.
        For Each f As String In New String() {a, b}
            ' The category is keyed by the image's folder path. For b, @p is …/Day2/b.jpg and @p1
            ' is …/Day2, so b must be linked to Day2's category and a to catalog1's.
            Assert.Equal(1, New SqliteProbe().Count("select count(*) from ImageCategories c join Images i on c.Images = i.OID where i.FullPath = @p and c.Categories = @p1", f, Path.GetDirectoryName(f)))
        Next
    End Sub

    <Fact()> Public Sub OnlyForceReCatalogReadsAChangedFileAgain()
        Dim sDir As String = TestApp.TestFolder("recatalog")
        Dim a As String = Samples.MakeJpeg(Path.Combine(sDir, "a.jpg"), 64, 48, Color.Red, New Date(2006, 5, 1, 10, 30, 0))
        TestApp.MessageAnswer = DialogResult.Yes
        CabinetMenu(sDir, "Catalog Folder")
        Assert.True(WaitCataloged(a))
        ' This rewrites a in place with a different make, so its contents no longer match what the
        ' catalog stored.
        Samples.MakeJpeg(a, 64, 48, Color.Red, New Date(2006, 5, 1, 10, 30, 0), "Canon", "Canon EOS 20D")
        Dim b As String = Samples.MakeJpeg(Path.Combine(sDir, "b.jpg"), 64, 48, Color.Red, New Date(2006, 5, 1, 10, 30, 0))
        CabinetMenu(sDir, "Catalog Folder")
        ' The second pass has run once b is stored. Settling afterwards gives the pass time to
        ' finish with a.
        Assert.True(WaitCataloged(b))
        TestApp.Settle(500)
        ' The make stored on the first pass is still there, so a plain catalog pass left the
        ' changed file alone.
        Assert.Equal("NIKON CORPORATION", MakeOf(a))
        CabinetMenu(sDir, "Force Re-Catalog Folder")
        ' Only the forced pass reads a again, after which its row carries Canon.
        Assert.True(WaitFor(Function() MakeOf(a) = "Canon"))
    End Sub

    <Fact()> Public Sub GenerateThumbnailsMakesPreviewsOfTheFolderTree()
        Dim sDir As String = TestApp.TestFolder("thumbs1")
        Directory.CreateDirectory(Path.Combine(sDir, "Sub"))
        Dim a As String = Samples.MakeJpeg(Path.Combine(sDir, "a.jpg"), 640, 480, Color.Red, New Date(2006, 5, 1, 10, 30, 0))
        Dim b As String = Samples.MakeJpeg(Path.Combine(sDir, "Sub/b.jpg"), 640, 480, Color.Green, New Date(2006, 5, 1, 10, 30, 0))
        CabinetMenu(sDir, "Generate Thumbnails")
        ' Both previews must exist, including the one for the image in the subfolder, so the
        ' command covers the whole tree.
        Assert.True(WaitFor(Function() File.Exists(dpImaging.PreviewPath(a)) AndAlso File.Exists(dpImaging.PreviewPath(b))))
    End Sub

    <Fact()> Public Sub ImageKeywordsCategoriesEventsAndDeliveriesAreReadBackByANewSession()
        ' Six hex characters from a GUID make the names unique to this run, so rows left in the
        ' catalog by earlier runs cannot satisfy the checks.
        Dim sId As String = Guid.NewGuid.ToString("N").Substring(0, 6)
        Dim a As String = Samples.MakeJpeg(Path.Combine(TestApp.TestFolder("readback"), "Heron.jpg"), 64, 48, Color.Gray, New Date(2007, 3, 4, 5, 6, 7))
        TestApp.OnUI(Sub()
                         Dim img As New clImage
                         img.Init(a, True)
                         img.MetaLoad(DPDB.dbSession, False, True, False, False)
                         DPDB.AddImage(img, True)
                         img.Meta.AddKeywordByName("Heron" & sId, False, True)
                         img.Meta.AddCategoryByName("Kenya" & sId, "Kenya" & sId, False, True)
                         Dim cust As New Customer(DPDB.dbSession)
                         cust.OrganizationName = "Acme" & sId
                         cust.Save()
                         img.RecordEvent(cust, "Print " & sId, "A3 print", "Sale", New Date(2008, 1, 2))
                         Dim del As New Delivery(DPDB.dbSession)
                         del.DeliveryName = "Delivery " & sId
                         del.EventListName = "Acme" & sId
                         del.Save()
                         ' The event is tied to the delivery from both sides: InEventList on the
                         ' event and Events on the delivery. The delivery is saved again after the
                         ' add.
                         Dim ev As New DPEvent(DPDB.dbSession, "Delivery " & sId)
                         ev.EventType = "Delivery"
                         ev.InEventList = del
                         ev.ImageUsed = img.Meta
                         ev.Save()
                         del.Events.Add(ev)
                         del.Save()
                     End Sub)
        ' A new session reads back only what was saved to the database, so anything left unsaved
        ' would be missing from the text.
        Dim seen As String = OnNewSession(Function()
                                              Dim s As Session = DPDB.dbSession
                                              Dim m As ImageMetaData = CType(s.FindObject(GetType(ImageMetaData), New BinaryOperator("FullPath", a, BinaryOperatorType.Equal)), ImageMetaData)
                                              Dim del As Delivery = CType(s.FindObject(GetType(Delivery), New BinaryOperator("DeliveryName", "Delivery " & sId, BinaryOperatorType.Equal)), Delivery)
                                              Dim parts As New List(Of String)
                                              ' Adding a Boolean puts "True" or "False" into the
                                              ' joined text, and the first assertion below looks
                                              ' for "True".
                                              parts.Add(m.FullPath = a And m.EXIF.Make = "NIKON CORPORATION")
                                              For Each k As Keyword In m.Keywords : parts.Add(k.KeywordName) : Next
                                              For Each c As Category In m.Categories : parts.Add(c.FullPath) : Next
                                              For Each ev As DPEvent In m.EventLog
                                                  parts.Add(ev.EventName & "/" & ev.EventType & If(ev.CustomerData Is Nothing, "", "/" & ev.CustomerData.OrganizationName))
                                              Next
                                              For Each ev As DPEvent In del.Events : parts.Add("in delivery: " & ev.ImageUsed.FileTitle) : Next
                                              Return String.Join(", ", parts)
                                          End Function)
        ' Each check looks for a substring of the joined text, so the order in which the parts
        ' were added does not matter.
        Assert.Contains("True", seen)
        Assert.Contains("Heron" & sId, seen)
        Assert.Contains("Kenya" & sId, seen)
        Assert.Contains("Print " & sId & "/Sale/Acme" & sId, seen)
        Assert.Contains("Delivery " & sId & "/Delivery", seen)
        Assert.Contains("in delivery: Heron.jpg", seen)
    End Sub
End Class
End Namespace
Namespace DigitalPro
Friend Module LightTableDriver
    ''' <summary>Shows a folder on the light table, as a double-click in the cabinet does.</summary>
    Friend Sub ShowFolder(ByVal sDir As String)
        TestApp.OnUI(Sub() frmMain.pubImages.DisplayFolder(sDir, True, True, True))
        ' The result of the wait is not checked. If no cell shows in time, the caller carries on
        ' after the timeout.
        WaitFor(Function() TestApp.OnUI(Function() frmMain.pubImages.ImgCollection.Count) > 0)
        TestApp.Settle(300)
    End Sub

    ''' <summary>The light table cell that shows a file.</summary>
    Friend Function CellOf(ByVal sFile As String) As Integer
        Return TestApp.OnUI(Function()
                                For i As Integer = 0 To frmMain.pubImages.ImgCollection.Count - 1
                                    Dim img As clImage = frmMain.pubImages.GetImageObject(i)
                                    ' Paths are compared in lower case, and the first matching
                                    ' cell is returned. No match gives -1.
                                    If img IsNot Nothing AndAlso LCase(img.sFullPath) = LCase(sFile) Then Return i
                                Next
                                Return -1
                            End Function)
    End Function

    ''' <summary>Selects the cells of these files alone, as clicks on the light table do.</summary>
    Friend Sub SelectFiles(ByVal ParamArray files() As String)
        Dim bFirst As Boolean = True
        For Each f As String In files
            Dim cell As Integer = CellOf(f)
            Assert.True(cell >= 0, "no cell shows " & f)
            ' clear is copied for each file so the lambda captures this file's value. The first
            ' selection clears any earlier one, and the later ones add to it. CShort overflows for
            ' a cell index above 32767.
            Dim clear As Boolean = bFirst
            TestApp.OnUI(Sub() frmMain.pubImages.SelectCells(CShort(cell), 1, clear))
            bFirst = False
        Next
    End Sub

    ''' <summary>Starts a UI action that opens a modal form, and returns that form once it shows.</summary>
    Friend Function OpenModal(ByVal start As Action, ByVal match As Func(Of Form, Boolean)) As Form
        ' BeginInvoke queues start without waiting. A modal form's ShowDialog does not return
        ' until the form closes, so waiting here would block the test.
        fMain.BeginInvoke(start)
        Dim found As Form = Nothing
        WaitFor(Function()
                    found = TestApp.OnUI(Function()
                                             For Each f As Form In Application.OpenForms
                                                 If f.Visible AndAlso match(f) Then Return f
                                             Next
                                             ' The typed Nothing gives the lambda a Form return
                                             ' type.
                                             Return CType(Nothing, Form)
                                         End Function)
                    Return found IsNot Nothing
                End Function, 15)
        ' If no matching visible form shows within 15 seconds, this returns Nothing, which callers
        ' assert against.
        Return found
    End Function

    ''' <summary>Answers the program's input box (dpUtil.Utility.InputBox) opened by start.</summary>
    Friend Sub AnswerInput(ByVal start As Action, ByVal sTitle As String, ByVal sValue As String)
        Dim dlg As Form = OpenModal(start, Function(f) f.Text = sTitle)
        Assert.NotNull(dlg)
        TestApp.OnUI(Sub()
                         For Each c As Control In dlg.Controls
                             ' Only direct children of the dialog are searched, and every TextBox
                             ' found gets the value.
                             If TypeOf c Is TextBox Then c.Text = sValue
                         Next
                         ' Clicking the AcceptButton closes the box the way pressing Enter would.
                         CType(dlg.AcceptButton, Button).PerformClick()
                     End Sub)
        TestApp.Settle(300)
    End Sub

    ''' <summary>Answers the file dialog (Mono's) that start opens with the given title (any title for "").</summary>
    Friend Sub AnswerFileDialog(ByVal start As Action, ByVal sTitle As String, ByVal sFile As String)
        ' The dialog is recognised by its window type name. An empty title matches any such
        ' dialog.
        Dim dlg As Form = OpenModal(start, Function(f) f.GetType().Name = "DialogForm" AndAlso (sTitle = "" OrElse f.Text = sTitle))
        Assert.NotNull(dlg)
        TestApp.OnUI(Sub()
                         FillFileDialog(dlg, sFile)
                     End Sub)
        TestApp.Settle(500)
    End Sub

    ''' <summary>True when the file holds the text (IPTC records are plain bytes in APP13).</summary>
    Friend Function FileHolds(ByVal sFile As String, ByVal sText As String) As Boolean
        ' Code page 28591 (ISO-8859-1) turns each byte into exactly one character, so any byte
        ' sequence decodes. Text with characters outside Latin-1 can never match.
        Dim s As String = System.Text.Encoding.GetEncoding(28591).GetString(File.ReadAllBytes(sFile))
        Return s.Contains(sText)
    End Function
End Module
End Namespace
