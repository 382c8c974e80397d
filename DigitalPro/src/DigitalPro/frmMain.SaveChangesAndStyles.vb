' Handles the main window's menu and toolbar commands (reports, setup, help, update check, skins,
' folder watching, quick image corrections, layout upgrade) and writes keyword, category and
' caption edits back to the selected images. SaveChanges does the main work: it reads the checked
' nodes from the keyword and category trees, matches each selected image's metadata to them, and
' saves the result to the catalog. It also writes the data into the image file when IPTC sync is
' on and an IPTC edit was made. The edited flags on the two trees and the light table decide
' whether SaveChanges does anything, and it clears them when it finishes. SaveChanges and the
' layout upgrade handler each use a static flag to stop a second call from starting while one is
' still running.
Imports DevExpress.Xpo
Imports DevExpress.XtraEditors
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraTreeList.Columns
Imports DevExpress.XtraNavBar
Imports System.IO
Imports DigitalPro.webCode
Imports DigitalPro.winCode
Imports DigitalPro.imageDB
Imports Atalasoft.Imaging
Imports DigitalPro.DP

Namespace DigitalPro
Partial Friend Class frmMain
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Loads every stored event through an XPO collection and previews the report only when there
    ''' is at least one; otherwise the user gets a message instead of an empty report.
    ''' </summary>
    Private Sub btnReportEventList_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnReportEventList.ItemClick
        Dim rptEvents As DigitalPro.rptEventLists = New DigitalPro.rptEventLists
        Try
            Dim colEvents As New XPCollection(GetType(DPEvent))
            If colEvents.Count > 0 Then
                rptEvents.SetCollection(colEvents)
                rptEvents.CreateDocument()
                rptEvents.ShowPreview()
            Else
                XtraMessageBox.Show("No events to report on.")
            End If
        Catch ex As Exception
            ' The True argument passed to dpEx here and in other handlers sits alongside messages
            ' the user is meant to see; calls that pass False are background failures.
            dpEx(ex, "Failure creating event report", True)
        End Try

    End Sub
    Private Sub btnRunSetupWizard_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnRunSetupWizard.ItemClick
        ' The wizard runs modally, so Dispose runs only after the user closes it.
        Dim SetupRunner As DigitalPro.frmSetup = New frmSetup
        SetupRunner.ShowDialog()
        SetupRunner.Dispose()
    End Sub
    Private Sub btnToolConvertRaw_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnToolConvertRaw.ItemClick
        PSUtil.PS.BatchConvertImages(pubImages)
    End Sub
    Private Sub btnViewJPEGRAW_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnViewJPEGRAW.ItemClick
        ' The setting follows the button's Down state and is written before DisplayFolder runs, so
        ' that call sees the new value.
        If (CType(e.Item, DevExpress.XtraBars.BarLargeButtonItem).Down) Then
            dpSettings_Renamed.bJPEGRaw = True
        Else
            dpSettings_Renamed.bJPEGRaw = False
        End If
        pubImages.DisplayFolder("", True, False, True)
    End Sub

    Private Sub frmMain_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus
        ' Losing focus commits any pending tree or light-table edits; SaveChanges returns at once
        ' when nothing has been edited.
        SaveChanges()
    End Sub

    ''' <summary>
    ''' Matches each selected image's keywords and categories to the checked state of the two trees,
    ''' applies a caption typed in the light table, then saves to the catalog. The data is also
    ''' written into the file when sync is on. All images receive the same tree state, so selecting
    ''' several images and checking one keyword applies it to all of them.
    ''' </summary>
    Friend Sub SaveChanges()
        ' Static, so it keeps its value across calls; this re-entry guard makes a call that
        ' arrives mid-save return at once, for example a focus change while the warning or
        ' progress window is shown.
        Static inFrmMainSaveChanges As Boolean = False
        If inFrmMainSaveChanges Then Exit Sub
        ' Nothing to do unless one of the trees or the light table reports an edit.
        If Not treeKeywords.Edited AndAlso Not treeCategories.Edited AndAlso _
        Not cLightTable.IsEdited Then Exit Sub

        inFrmMainSaveChanges = True
        Dim bMetadataEdited As Boolean = False
        Dim bIPTCEdited As Boolean = False
        Dim UpdateCat As Boolean
        Dim UpdateKey As Boolean
        Dim iw As frmWarning = Nothing
        Dim _wtIPTCProgress As DevExpress.Utils.WaitDialogForm = Nothing
        Dim TmpCat As Category
        Dim TmpKey As Keyword


        'Takes sorted list of the tree structure
        'loaded to temporary sorted list to apply
        'changes.  Tree changes to temp list only occur on SaveChanges
        Dim changedCategory As SortedList = New SortedList


        ' Keyed by KeywordName, so two checked nodes with the same name would make Add throw;
        ' categories use FullPath for the same purpose.
        Dim changedKeyword As SortedList = New SortedList


        Dim tni As cTree.TreeNodeInfo

        Dim fndChecked As Boolean = False
        ' Returns the changed nodes as TreeNodeInfo entries, or Nothing; fndChecked is read
        ' afterwards so that a tree with checked nodes still triggers an update when no list comes
        ' back.
        Dim treeKeywordChanges As SortedList = treeKeywords.GetChecked(True, fndChecked, False)

        If Not treeKeywordChanges Is Nothing Then
            For Each tni In treeKeywordChanges.Values
                TmpKey = CType(tni.NodeObject, Keyword)
                ' Each Keyword object carries the node's check state so the per-image pass below
                ' can tell checked entries from unchecked ones.
                TmpKey.Checked = tni.Checked

                changedKeyword.Add(TmpKey.KeywordName, TmpKey)
            Next
            UpdateKey = True
        Else
            ' With no list but fndChecked set, UpdateKey is True with an empty changedKeyword, so
            ' the pass below strips every existing keyword from each selected image.
            If fndChecked Then UpdateKey = True
        End If

        ' Reset before the category call so a True left by the keyword tree does not carry over.
        fndChecked = False
        Dim treeCategoryChanges As SortedList = treeCategories.GetChecked(True, fndChecked, False)
        If Not treeCategoryChanges Is Nothing Then

            For Each tni In treeCategoryChanges.Values
                TmpCat = CType(tni.NodeObject, Category)
                TmpCat.Checked = tni.Checked

                changedCategory.Add(TmpCat.FullPath, TmpCat)

            Next
            UpdateCat = True
        Else
            If fndChecked Then UpdateCat = True
        End If


        Try
            ' bIPTCEdited is one of the three conditions for writing into the file; tree-only
            ' catalog edits without an IPTC edit stay in the database.
            If treeKeywords.IPTCEdited OrElse treeCategories.IPTCEdited OrElse cLightTable.IsEdited Then
                'determines if IPTC can be saved 
                bIPTCEdited = True
            End If
            dpLog("SaveChanges UpdateKey: " & UpdateKey.ToString & " ::UpdateCat: " _
                  & UpdateCat.ToString & " ::IPTCKey: " _
                  & treeKeywords.IPTCEdited.ToString & " ::IPTCCat: " _
                  & treeCategories.IPTCEdited.ToString, "", False)
            Cursor.Current = Cursors.WaitCursor
            Dim copyChangedCategory As SortedList
            Dim copyChangedKeyword As SortedList
            ' Works on a fresh copy of the change lists for each image because the matching below
            ' removes entries from the copy as it goes.
            For Each img As clImage In pubImages.mSelectedImages.Values

                'Resets data between iterations
                dpUtil.Utility.CopySortedList(changedCategory, copyChangedCategory)
                dpUtil.Utility.CopySortedList(changedKeyword, copyChangedKeyword)
                bMetadataEdited = False

                ' Metadata is loaded on demand so the keyword and category collections exist
                ' before they are read.
                If img.Meta Is Nothing Then img.MetaLoad(DPDB.dbSession, False, True, False, True)

                If UpdateKey Then
                    If img.Meta.Keywords.Count > 0 Then

                        'Removes any already associated keywords that do not 
                        'appear as selected in the tree from the in-memory
                        'metadata collection for this image
                        Dim i As Integer = img.Meta.Keywords.Count - 1
                        ' Walks backwards so removing the item at i does not shift the items not
                        ' yet visited.
                        Do While i >= 0
                            ' A keyword already on the image and present in the list stays, and
                            ' its entry is dropped from the copy so the add loop below does not
                            ' add it again. Example: the image has A and B and the list holds A
                            ' and C, both checked; B is removed, A is kept, and C is added.
                            If Not copyChangedKeyword Is Nothing AndAlso copyChangedKeyword.ContainsKey(CType(img.Meta.Keywords.[Object](i), Keyword).KeywordName) Then
                                copyChangedKeyword.Remove(CType(img.Meta.Keywords.[Object](i), Keyword).KeywordName)
                            ElseIf Not copyChangedKeyword Is Nothing Then
                                ' ContainsKey was False, so the SortedList indexer returns Nothing
                                ' here and the Else branch removes the keyword.
                                TmpKey = CType(copyChangedKeyword(CType(img.Meta.Keywords.[Object](i), Keyword).KeywordName), Keyword)
                                If Not TmpKey Is Nothing Then
                                    If TmpKey.Checked = CheckState.Unchecked Then img.Meta.Keywords.Remove(img.Meta.Keywords.[Object](i))
                                    bMetadataEdited = True
                                Else
                                    img.Meta.Keywords.Remove(img.Meta.Keywords.[Object](i))
                                    bMetadataEdited = True
                                End If
                            Else
                                ' No copy list at all means no keyword is selected, so every
                                ' existing keyword is removed.
                                img.Meta.Keywords.Remove(img.Meta.Keywords.[Object](i))
                                bMetadataEdited = True
                            End If
                            i -= 1
                        Loop
                    End If
                    'Add additional keywords to the inmemory
                    'metadata collection as requested
                    If Not copyChangedKeyword Is Nothing AndAlso copyChangedKeyword.Count > 0 Then
                        For Each TmpKey In copyChangedKeyword.Values
                            If TmpKey.Checked = CheckState.Checked Then
                                img.Meta.AddKeyword(TmpKey, False, False)
                                bMetadataEdited = True
                            End If
                        Next
                    End If
                End If

                If UpdateCat Then

                    'Removes any already associated categories that do not 
                    'appear as selected in the tree from the in-memory
                    'metadata collection for this image
                    If img.Meta.Categories.Count > 0 Then
                        Dim i As Integer = img.Meta.Categories.Count - 1
                        Do While i >= 0
                            ' Same matching as for keywords, keyed by FullPath: categories on the
                            ' image but absent from the list are removed, and those present are
                            ' kept and dropped from the copy.
                            If Not copyChangedCategory Is Nothing AndAlso copyChangedCategory.ContainsKey(CType(img.Meta.Categories.[Object](i), Category).FullPath) Then
                                copyChangedCategory.Remove(CType(img.Meta.Categories.[Object](i), Category).FullPath)
                            ElseIf Not copyChangedCategory Is Nothing Then
                                TmpCat = CType(copyChangedCategory(CType(img.Meta.Categories.[Object](i), Category).FullPath), Category)
                                If Not TmpCat Is Nothing Then
                                    If TmpCat.Checked = CheckState.Unchecked Then img.Meta.Categories.Remove(img.Meta.Categories.[Object](i))
                                    bMetadataEdited = True
                                Else
                                    img.Meta.Categories.Remove(img.Meta.Categories.[Object](i))
                                    bMetadataEdited = True
                                End If
                            Else
                                img.Meta.Categories.Remove(img.Meta.Categories.[Object](i))
                                bMetadataEdited = True
                            End If
                            i -= 1
                        Loop
                    End If
                    'Add additional categories to the inmemory
                    'metadata collection as requested
                    If Not copyChangedCategory Is Nothing AndAlso copyChangedCategory.Count > 0 Then
                        For Each TmpCat In copyChangedCategory.Values
                            If TmpCat.Checked = CheckState.Checked Then
                                img.Meta.AddCategory(TmpCat, False, False)
                                dpLog("Added Metadata category: " & TmpCat.IPTCCategoryPath & " to: " & img.sFullPath, "", False)
                                bMetadataEdited = True
                            End If
                        Next
                    End If
                End If
                Try
                    ' A blank or whitespace-only caption is ignored, so it cannot wipe an existing
                    ' caption. A Nothing EditValue makes ToString throw, and the Catch below logs
                    ' that without stopping the loop.
                    If cLightTable.CaptionEdited AndAlso Not Trim(cLightTable.editCaption.EditValue.ToString) = "" Then
                        ' The IPTC block is created on first use, tied to the same database
                        ' session as the rest of the metadata.
                        If img.Meta.IPTC Is Nothing Then img.Meta.IPTC = New IPTCData(DPDB.dbSession)
                        img.Meta.IPTC.Caption = cLightTable.editCaption.EditValue.ToString
                        bMetadataEdited = True
                    End If
                Catch ex As Exception
                    dpEx(ex, "Failed to read back caption", False)
                End Try

                Try
                    ' A keyword edit in the light table counts as a metadata change even when the
                    ' trees produced none.
                    If cLightTable.KeywordEdited Then
                        bMetadataEdited = True
                    End If
                Catch ex As Exception
                End Try

                ' All three must hold for the file to be written: this image's metadata changed,
                ' some IPTC edit was made, and IPTC sync is on in the settings.
                If bMetadataEdited AndAlso bIPTCEdited AndAlso dpSettings_Renamed.bIPTCSync Then
                    'Actually changes the file and saves the IPTC data
                    If _wtIPTCProgress Is Nothing Then
                        ' One progress window is created for the whole save and only has its
                        ' caption changed for later images; the outer Finally disposes it.
                        _wtIPTCProgress = New DevExpress.Utils.WaitDialogForm("Saving IPTC info to: " & img.sTitle, "Writing Image Captions", New System.Drawing.Size(350, 50))
                    Else
                        _wtIPTCProgress.Caption = "Saving IPTC info to: " & img.sTitle
                    End If
                    Try
                        ' The warning form is built once per save and reused for every image.
                        If iw Is Nothing Then iw = New frmWarning("WriteIPTC")
                        ' The catalog is saved before the warning is shown, so cancelling the
                        ' dialog skips only the file write, not the database save.
                        img.MetaSave(True)   'Always because comment write can be 
                        'done without running changelist - for JPG LT formats
                        'any change to IPTC requires file update
                        Dim bProceed As Boolean = True
                        If Not iw Is Nothing Then
                            If iw.bShow Then
                                ' Cancel applies to this image only; later images that qualify
                                ' show the warning again while its bShow is True.
                                If iw.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
                                    bProceed = False
                                End If
                            End If
                        End If
                        If bProceed Then
                            _wtIPTCProgress.Show()
                            dpLog("Writing IPTC info for file: " & img.sFullPath, "", True)
                            img.WriteIPTC(img.Meta, img.Meta, False, True, False, True)
                        End If
                    Catch ex As Exception
                        ' A failure on one file is reported and the loop moves on to the next
                        ' image.
                        dpEx(ex, "Failure updating IPTC info in file: " & img.sFullPath, True)
                    Finally

                    End Try
                Else
                    ' Without sync, changes go to the catalog only: tree updates and a caption edit.
                    If UpdateKey OrElse UpdateCat OrElse cLightTable.CaptionEdited Then
                        'Save changes does not write IPTC into the file but does save
                        'whatever changes were requested into the database
                        If bMetadataEdited Then img.MetaSave(True)
                    End If
                End If
            Next
            ' Reached only when every image was processed without an exception escaping the loop.
            cLightTable.CaptionEdited = False
        Catch ex As Exception
            dpEx(ex, "Failure updating Categories and Keywords", True)
        Finally
            ' Cleanup runs even after a failure, so the progress window, the cursor and the flags
            ' never stay set.
            If Not _wtIPTCProgress Is Nothing Then _wtIPTCProgress.Dispose()
            System.Windows.Forms.Cursor.Current = Cursors.Default
            treeKeywords.Edited = False
            treeCategories.Edited = False
            inFrmMainSaveChanges = False
        End Try
        ' ClearEdited runs after the Try, so the light table's edit state is reset once the save
        ' attempt is over, whatever its outcome.
        cLightTable.ClearEdited()
        treeKeywords.Edited = False
        treeCategories.Edited = False
        inFrmMainSaveChanges = False
    End Sub

    Private Sub treeKeywords_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        'Save Changes performed whenever losing focus for good measure.
        'If there are edits in the tree these will be reflected immediately
        'in the Catalog but not in the currently open files.  This is to 
        'save some time for users who may want to work on groups of 
        'images for non-IPTC uses and not slow processing times down
        'with an IPTC operation that they do not care about
        SaveChanges()
    End Sub

    Private Sub mnuGettingStartedPDF_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles mnuGettingStartedPDF.ItemClick
        fileCode.Launch("help\GettingStarted.PDF")
    End Sub
    Private Sub mnuUserGuidePDF_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles mnuUserGuidePDF.ItemClick
        fileCode.Launch("help\UserGuide.PDF")
    End Sub
    Private Sub chkWatchImages_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles chkWatchImages.ItemClick
        If chkWatchImages.Down Then
            ' Watching starts only after the user confirms the default shoot folder; answering No
            ' leaves the watcher's state unchanged.
            Dim rResponse As DialogResult = XtraMessageBox.Show("Do you wish to monitor the folder: " & _
                                       DefaultShootFolder() + " for new images?", _
                                       SPLicense.AppName & " Dialog", _
                                       MessageBoxButtons.YesNo)
            If rResponse = Windows.Forms.DialogResult.Yes Then
                fsWatchImages.Path = DefaultShootFolder()
                fsWatchImages.EnableRaisingEvents = True
            End If
        Else
            ' Releasing the button always stops event delivery.
            fsWatchImages.EnableRaisingEvents = False
        End If
    End Sub
    Private Sub fsWatchImages_Created(ByVal sender As Object, _
                                      ByVal e As System.IO.FileSystemEventArgs) _
                                      Handles fsWatchImages.Created
        dpLog("Image file: " & e.FullPath, " just created.", True)
        ' Sorting by date descending before the folder is shown puts the newly created file first.
        pubImages.SortOrder = clImgView.SortOrderValue.SORT_DATE_DESCENDING
        ' Shows the folder of the file that was created, not a fixed path.
        pubImages.DisplayFolder(System.IO.Path.GetDirectoryName(e.FullPath), True, True, True)
    End Sub

    Private Sub comImagePreview_MouseDown(ByVal sender As Object, _
                                          ByVal e As System.Windows.Forms.MouseEventArgs) Handles comImagePreview.MouseDown

        Try
            'Added right mouse click image editing
            If e.Button = Windows.Forms.MouseButtons.Right Then
                Try
                    Cursor.Current = Cursors.WaitCursor

                    If (Control.ModifierKeys And Keys.Shift) = Keys.Shift Then
                        dpImaging.AutoContrast(comImagePreview.Image, 0.001, 0, 255, 1.0)
                        comImagePreview.Refresh()

                    ElseIf (Control.ModifierKeys And Keys.Control) = Keys.Control Then
                        dpImaging.AutoColor(comImagePreview.Image, 0.001)
                        comImagePreview.Refresh()
                    Else
                        dpImaging.AutoLevels(comImagePreview.Image, 0.001, 1.0)
                        comImagePreview.Refresh()
                    End If
                Catch ex As Exception
                    dpEx(ex, "Error in Auto Processing", False)
                Finally
                    ' The cursor is restored in Finally so a failed correction cannot leave it
                    ' stuck as a wait cursor.
                    Cursor.Current = Cursors.Default
                End Try
            End If
        Catch ex As Exception
            dpEx(ex, "Exception handling mouse down on image preview", False)
        End Try

    End Sub
    Sub ItemLinks_CollectionChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        ' Re-sorting by caption on each add keeps the nav group's links in alphabetical order
        ' whatever order they are inserted in.
        If e.Action = System.ComponentModel.CollectionChangeAction.Add Then

            Dim collection As NavLinkCollection = CType(sender, NavLinkCollection)
            collection.SortByCaption()

        End If
    End Sub
    Private Sub btnViewRefresh_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnViewRefresh.ItemClick
        pubImages.DisplayFolder("", False, False, False)
    End Sub
    Private Sub btnImportKeywords_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnImportKeywords.ItemClick
        Try
            ' An import failure is not reported here, but the Finally still reloads the keyword
            ' tree and resets the cursor so the tree shows what was actually imported.
            DPDB.ImportKeywords()
        Catch ex As Exception
        Finally
            treeKeywords.RefreshTree(False)
            Me.Cursor = Cursors.Default
        End Try


    End Sub
    Private Sub btnReportKeywords_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnReportKeywords.ItemClick
        Dim ps As PrintingSystem = New PrintingSystem
        Dim link1 As PrintableComponentLink = New PrintableComponentLink(ps)

        Try
            Dim colXPKey As New XPCollection(GetType(Keyword))
            ' Only the name and group properties are exposed; with ParentFieldName set to
            ' KeywordGroup and KeyFieldName to KeywordName, each keyword nests under the keyword
            ' named in its group.
            colXPKey.DisplayableProperties = "KeywordName;KeywordGroup"
            KeyTree.SelectImageList = Nothing

            KeyTree.ParentFieldName = "KeywordGroup"
            KeyTree.KeyFieldName = "KeywordName"
            KeyTree.DataSource = colXPKey
            colXPKey.Reload()

            ' The name column is added in code with a read-only text editor and placed first.
            Dim Column As TreeListColumn = KeyTree.Columns.AddField("KeywordName")
            Column.ColumnEdit = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
            Column.ColumnEdit.ReadOnly = True

            Column.Caption = "Keyword Name"
            Column.VisibleIndex = 0
            KeyTree.Refresh()
            KeyTree.BestFitColumns()
            ' Only the top-level nodes are expanded. A node that fails to expand is reported and
            ' the remaining nodes are still processed.
            For Each n As DevExpress.XtraTreeList.Nodes.TreeListNode In KeyTree.Nodes
                Try
                    n.Expanded = True
                Catch ex As Exception
                    dpEx(ex, "Unable to Expand node", True)
                End Try

            Next

            ' The tree is wrapped in a printable link so the preview shows exactly what the tree
            ' currently displays.
            link1.Component = KeyTree
            ps.Links.Add(link1)

            link1.CreateDocument()
            link1.ShowPreview()
        Catch ex As Exception
            dpEx(ex, "Failed to print keyword list", True)
        End Try

    End Sub
    Private Sub btnReportCategories_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnReportCategories.ItemClick
        XtraMessageBox.Show("Not implemented yet")
    End Sub
    Private Sub btnImportCategories_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnImportCategories.ItemClick
        XtraMessageBox.Show("Not implemented yet")
    End Sub
    Private Sub popupImageMenu_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles popupImageMenu.Popup
        dpLog("Popup menu", "", False)

    End Sub
    Private Sub btnCatalogUtilitiesOrphans_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnCatalogUtilitiesOrphans.ItemClick
        DPDB.RemoveOrphans()
    End Sub
    Private Sub btnHelpCheckUpdates_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnHelpCheckUpdates.ItemClick
        ' bReportOnly starts as True and is read again after PingHome returns. When it comes back
        ' False, the returned text becomes a question offering to open the update page; otherwise
        ' the text is only shown.
        Dim bReportOnly As Boolean = True
        Dim sWarn As String

        Dim sTmp As String = dpUtil.Web.PingHome(bReportOnly, True)
        If bReportOnly = False Then
            sWarn = sTmp & ". Do you wish to visit the update site now?"
            Dim rResponse As DialogResult = XtraMessageBox.Show(sWarn, SPLicense.AppName & " Dialog", _
                         MessageBoxButtons.YesNo)
            If rResponse = Windows.Forms.DialogResult.Yes Then
                webCode.webBrowseURL("http://www.updates.example/dp4/update.htm")
            End If
        Else
            XtraMessageBox.Show(sTmp)
        End If
    End Sub
    Private Sub btnOpen_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnOpen.ItemClick
        XtraMessageBox.Show("Please use Open External Folder or the file tree to navigate to files")
    End Sub

    Friend Sub SetFilingLocation(ByVal Path As String)
        Try
            ' A path the root setter rejects is logged together with the path and not rethrown, so
            ' the caller goes on.
            dpUtil.FC.Root = Path
        Catch ex As Exception
            dpEx(ex, "Unable to set filing location to: " & Path, False)
        End Try

    End Sub
    ''' <summary>
    ''' Each style button passes a fixed skin name to SetSkin.
    ''' </summary>
    Private Sub btnStyleWindowsXP_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnStyleWindowsXP.ItemClick
        SetSkin("XP")
    End Sub
    Private Sub btnStyleAsphalt_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnStyleAsphalt.ItemClick
        SetSkin("The Asphalt World")
    End Sub
    Private Sub btnStyleCarmel_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnStyleCarmel.ItemClick
        SetSkin("Carmel")
    End Sub
    Private Sub btnStyleOffice2003_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnStyleOffice2003.ItemClick
        SetSkin("Office2003")
    End Sub
    Private Sub btnStyleOfficeXP_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnStyleOfficeXP.ItemClick
        SetSkin("Flat")
    End Sub
    Private Sub btnStyleGlassOceans_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnStyleGlassOceans.ItemClick
        SetSkin("Glass Oceans")
    End Sub
    Private Sub btnStyleCoffee_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnStyleCoffee.ItemClick
        SetSkin("Coffee")
    End Sub
    Private Sub btnStyleLiquidSky_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnStyleLiquidSky.ItemClick
        SetSkin("Liquid Sky")
    End Sub
    Private Sub btnStyleStardust_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnStyleStardust.ItemClick
        SetSkin("Stardust")
    End Sub
    Friend Sub FixLAF()
        ' The folder trees of both the filing and browse controls take the keyword tree's colours,
        ' so all the trees match under the current skin.
        fMain.ctlFileImages.folderTree.BackColor = fMain.treeKeywords.BackColor
        fMain.ctlFileImages.folderTree.ForeColor = fMain.treeKeywords.ForeColor
        fMain.ctlBrowseImages.folderTree.BackColor = fMain.treeKeywords.BackColor
        fMain.ctlBrowseImages.folderTree.ForeColor = fMain.treeKeywords.ForeColor
    End Sub
    Private Sub LoadDefaultSkin()
        ' Reads the Skin value from the application's saved settings, falling back to "default"
        ' when none has been stored.
        Dim sDefSkin As String = GetSetting(SPLicense.RegName, "Settings", "Skin", "default")
        SetSkin(sDefSkin)
    End Sub
    Friend Sub RefreshSelection()
        ' Calls the light table's selection handler directly, with the image list as sender, so it
        ' reloads from the current selection without a real selection change.
        cLightTable.ImgList_SelectionChanged(pubImages.ImgList(), New System.EventArgs)
    End Sub
    Private Sub btnOpenWith_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnOpenWith.ItemClick
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim sl As SortedList = New SortedList
            ' Only the first entry in the sorted selection is opened with the shell's open-with
            ' verb; with nothing selected, nothing happens.
            pubImages.GetSelected(sl)
            If sl.Count > 0 Then
                Dim Img As clImage = CType(sl.GetByIndex(0), clImage)
                RunShellExecute("openwith", Img.sFullPath, "0", dpSettings_Renamed.sWorkingDir, SW_SHOWNORMAL)

            End If

        Catch ex As Exception
            dpEx(ex, "Failed to edit selected images", False)
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Sub
    Private Sub btnReportImageDesign_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnReportImageDesign.ItemClick
        Dim rptTest As frmReport = New frmReport


        rptTest.ShowDesigner()
    End Sub
    Private Sub barMGR_LayoutUpgrade(ByVal sender As Object, ByVal e As DevExpress.Utils.LayoutUpgadeEventArgs) Handles barMGR.LayoutUpgrade
        ' Static re-entry guard: if restoring the layout raises LayoutUpgrade again, the nested
        ' call returns at once. Finally clears the flag even after a failure.
        Static IsLayouting As Boolean = False
        If IsLayouting Then Exit Sub

        IsLayouting = True
        Try
            ' Acts only when the stored layout version differs from the current one, a dock
            ' manager exists, and the user's layout file is on disk.
            If Not barMGR.LayoutVersion = e.PreviousVersion Then

                If Not (barMGR.DockManager Is Nothing) AndAlso Not (fMain.UseLayout Is Nothing) AndAlso (System.IO.File.Exists(fMain.UseLayout)) Then
                    ' Windows are reset before the saved XML is applied, so the restore starts
                    ' from the reset arrangement.
                    doWindowReset("User")
                    barMGR.DockManager.RestoreLayoutFromXml(fMain.UseLayout)
                End If

            End If

        Catch ex As Exception
            dpEx(ex, "Failed to upgrade layout", False)
        Finally
            IsLayouting = False
        End Try

    End Sub
#Region " Code Generated by Component Designer "
#End Region

End Class
End Namespace
