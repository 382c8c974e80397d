' Hosts a shell folder tree that the user browses to choose where images are filed, with the tree
' rooted at the desktop, the drives, a configured file cabinet folder, or a "favorites" subset of
' the drives. The chosen mode is stored under the key PreferencesName + "-ImageMode" by the
' toolbar handlers, and SetDefaults reads it back. So PreferencesName must be assigned, which
' SetDefaults does first, before the mode or the favorites list mean anything. Favorites are built
' in two clicks of btnCustomize: the first shows checkboxes, the second saves the checked paths to
' PreferencesName.xml. Later node additions are then filtered against that list through the shared
' ShowCustomOnly and Customizing flags. Double-clicks, drops, the history list and the context
' menu all lead to displaying or filing images in the chosen folder.
Imports DigitalPro.resCode
Imports System.Drawing
Imports System.Windows.Forms

Imports System.IO
Imports System.Threading

Imports SkySoftware.FolderViewControl
Imports DevExpress.XtraLayout
Imports DevExpress.XtraEditors
Imports DevExpress.XtraBars
Imports DevExpress.LookAndFeel


Namespace DigitalPro
Partial Friend Class ctlFileCabinet

    ''' <summary>
    ''' True between the first and second click of btnCustomize; while set, folderTree_NodeAdd ticks
    ''' nodes found in CustomDriveList instead of filtering them.
    ''' </summary>
    Private Customizing As Boolean = False
    ''' <summary>
    ''' Changed only by ShowCustomized; when true, folderTree_NodeAdd deletes every non-Drives node
    ''' that is not in CustomDriveList.
    ''' </summary>
    Private ShowCustomOnly As Boolean = False
    ''' <summary>
    ''' Holds folder path strings. It is replaced wholesale when the XML file is read or a
    ''' customization is applied, never appended to.
    ''' </summary>
    Private CustomDriveList As New ArrayList
    ''' <summary>
    ''' Stays Nothing until the property setter runs, so the getter's fallback name applies.
    ''' </summary>
    Private m_PreferencesName As String

    ''' <summary>
    ''' One base name drives both the registry key for the mode and the XML file for the favorites
    ''' list, so the two stay paired per instance. Reading it before any assignment yields
    ''' "CustomFiling".
    ''' </summary>
    Public Property PreferencesName() As String
        Get
            Try
                If m_PreferencesName Is Nothing Then
                    Return "CustomFiling"
                Else
                    Return m_PreferencesName
                End If
            Catch ex As Exception
                DP.dpEx(ex, "Failed to get preferencesname", False)
                Return "Failed"
            End Try

        End Get
        Set(ByVal Value As String)
            ' Stored before loading so that the file read here and the file later written by
            ' ApplyCustomization use the same name.
            m_PreferencesName = Value
            'We also need to read back in our preferences
            Try
                Dim xs As New System.Xml.Serialization.XmlSerializer(GetType(System.Collections.ArrayList))
                ' For example, a value of "Filing" reads "Filing.xml" from the working directory.
                Dim LoadFile As String = System.IO.Path.Combine(DP.dpSettings_Renamed.sWorkingDir, Value + ".xml")
                ' When no file exists, CustomDriveList keeps whatever it already held; it is not
                ' cleared.
                If System.IO.File.Exists(LoadFile) Then
                    Dim r As TextReader = New StreamReader(LoadFile)
                    Try
                        ' If deserialization throws, the assignment never happens and the old list
                        ' survives; the Finally still closes the reader.
                        CustomDriveList = xs.Deserialize(r)
                    Finally
                        r.Close()
                    End Try
                Else
                End If
            Catch ex As Exception
                DP.dpEx(ex, "Error reading Custom Filing Preferences", False)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Sets the name first so the favorites list is loaded before the mode is applied, then roots
    ''' the tree according to the saved mode and resets the customize button and checkboxes.
    ''' </summary>
    Friend Sub SetDefaults(ByVal PrefName As String)
        Me.PreferencesName = PrefName

        folderTree.QueryHasSubFolders = False

        ' With no stored value the mode is "Desktop". The strings compared below are the same ones
        ' written by the toolbar handlers and SetMode.
        Dim RegMode As String = GetSetting(SPLicense.RegName, "Filing", Me.PreferencesName + "-ImageMode", "Desktop")
        btnCustomize.Caption = "Customize..."
        btnCustomize.ShowCaptionOnBar = False
        folderTree.ShowCheckBoxes = False

        Select Case RegMode
            Case "Desktop"
                folderTree.SetSpecialFolderAsRoot(SpecialFolders.sfDesktop)
                ShowCustomized(folderTree, False)
            Case "Drives"
                folderTree.SetSpecialFolderAsRoot(SpecialFolders.sfDrives)
                ShowCustomized(folderTree, False)
            ' The desktop root set here is replaced straight away, because ShowCustomized with
            ' True re-roots at Drives and turns filtering on.
            Case "Favorites"
                folderTree.SetSpecialFolderAsRoot(SpecialFolders.sfDesktop)
                ShowCustomized(folderTree, True)
            Case "FileCabinet"
                ' A missing cabinet folder falls back to the desktop for this session only; the
                ' stored mode stays "FileCabinet".
                If Directory.Exists(DP.dpSettings_Renamed.sFileCabinetDir) Then
                    folderTree.RootFolder = DP.dpSettings_Renamed.sFileCabinetDir
                Else
                    folderTree.SetSpecialFolderAsRoot(SpecialFolders.sfDesktop)
                End If
                ShowCustomized(folderTree, False)
            ' Any unrecognised stored value behaves like "Desktop".
            Case Else
                folderTree.SetSpecialFolderAsRoot(SpecialFolders.sfDesktop)
                ShowCustomized(folderTree, False)
        End Select

    End Sub

    Public Sub New()
        InitializeComponent()
        barStatus.Visible = False
        folderTree.AutoUpdate = True

        ' Reading Handle forces the tree's window handle to be created now; the value itself is
        ' not used.
        Dim h As IntPtr = folderTree.Handle

    End Sub

    ''' <summary>
    ''' Ignored until the main form exists, has a handle and has finished initializing; after that
    ''' the tree is kept 32 pixels shorter than the control.
    ''' </summary>
    Private Sub ctlFileCabinet_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        If fMain Is Nothing Then Exit Sub

        If Not fMain.IsHandleCreated Then Exit Sub
        If fMain.IsInitializing Then Exit Sub

        folderTree.Height = Me.Height - 32

    End Sub


    Private Sub ctlFileCabinet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click
        XtraMessageBox.Show("Click")
        If folderTree.ShowCheckBoxes Then
            folderTree.ShowCheckBoxes = False
        Else
            folderTree.ShowCheckBoxes = True
        End If
    End Sub


    ''' <summary>
    ''' These captions also serve as keys: FileCabinet_CustomContextMenuItemSelect matches e.Caption
    ''' against the same fields, so they must stay distinct, and editing one changes both the menu
    ''' text and its dispatch.
    ''' </summary>
    Private NewFolderCaption As String = "New Folder..."
    Private CatalogFolderCaption As String = "Catalog Folder"
    Private ForceCatalogCaption As String = "Force Re-Catalog Folder"
    Private GenerateThumbnailsCaption As String = "Generate Thumbnails"
    Private FileHereCaption As String = "File Images here..."
    Private PrintSFLCaption As String = "Print Stock File List"

    ''' <summary>
    ''' Reassigned on every popup; the selection handler goes by caption, not by these references.
    ''' </summary>
    Private NewFolderMenuItem As ShellMenuItem
    Private CatalogFolderMenuItem As ShellMenuItem
    Private ForceCatalogMenuItem As ShellMenuItem
    Private GenerateThumbnailsMenuItem As ShellMenuItem
    Private FileHereMenuItem As ShellMenuItem
    Private PrintSFLMenuItem As ShellMenuItem

    Private Sub FolderTree_PopupContextMenu(ByVal sender As Object, ByVal e As SkySoftware.FolderViewControl.PopupContextMenuEventArgs) Handles folderTree.PopupContextMenu
        If fMain Is Nothing Then Exit Sub

        'Remove the SendTo Menu
        Dim OurItem As ShellMenuItem = e.ShellMenu.FindItem("send to")
        If Not (OurItem Is Nothing) Then e.ShellMenu.RemoveItem(OurItem.Index)

        ' Only the caption changes, so the shell's own properties action still runs.
        OurItem = e.ShellMenu.FindItem("properties")
        If Not OurItem Is Nothing Then OurItem.Caption = "Folder Properties"

        ' The last three items are each inserted at index 3 and push the earlier ones down. The
        ' menu therefore starts New Folder, Catalog Folder, Force Re-Catalog Folder, Print Stock
        ' File List, File Images here..., Generate Thumbnails.
        NewFolderMenuItem = e.ShellMenu.InsertItem(NewFolderCaption, 0)
        CatalogFolderMenuItem = e.ShellMenu.InsertItem(CatalogFolderCaption, 1)
        ForceCatalogMenuItem = e.ShellMenu.InsertItem(ForceCatalogCaption, 2)
        GenerateThumbnailsMenuItem = e.ShellMenu.InsertItem(GenerateThumbnailsCaption, 3)
        FileHereMenuItem = e.ShellMenu.InsertItem(FileHereCaption, 3)
        PrintSFLMenuItem = e.ShellMenu.InsertItem(PrintSFLCaption, 3)

    End Sub

    ''' <summary>
    ''' Dispatches on caption text for the node that was right-clicked; an exception from any action
    ''' is caught below, so the menu handler never throws.
    ''' </summary>
    Private Sub FileCabinet_CustomContextMenuItemSelect(ByVal sender As Object, ByVal e As SkySoftware.FolderViewControl.FolderViewCustomContextMenuItemSelectEventArgs) Handles folderTree.CustomContextMenuItemSelect
        If fMain Is Nothing Then Exit Sub

        Try
            Select Case e.Caption
                Case NewFolderCaption
                    ' The clicked node is selected first, and CreateNewFolder runs only if that
                    ' selection succeeds; the new node, when one is returned, is then selected.
                    If folderTree.SelectNode("", e.Node.Pidl, False) Then
                        Dim NewNode As FOVTreeNode = folderTree.CreateNewFolder(True)
                        If Not (NewNode Is Nothing) Then folderTree.SelectNode("", NewNode.Pidl, False)
                    End If
                Case CatalogFolderCaption
                    ' The two catalog entries differ only in the last two flags passed: False,
                    ' False here and True, True for the forced version.
                    DP.DPDB.CatalogFolder(e.Node.Path, True, False, False)
                Case ForceCatalogCaption
                    DP.DPDB.CatalogFolder(e.Node.Path, True, True, True)
                Case GenerateThumbnailsCaption
                    DP.CreateThumbnails(e.Node.Path, True)
                Case FileHereCaption
                    ' CType throws InvalidCastException if the parent form is not a frmMain; the
                    ' Catch below receives it.
                    CType(Me.ParentForm, frmMain).LaunchFrmFileDialog(e.Node.Path, Nothing)
                Case PrintSFLCaption
                    dpOffice.officePrintSFL(e.Node.Path)
            End Select
        Catch ex As Exception
            DP.dpEx(ex, "Failed to handle custom context menu", False)
        End Try


    End Sub


#Region " Tree Functions "

    ''' <summary>
    ''' Opens the selected folder in the main image view and records it in both recent-folder lists.
    ''' </summary>
    Private Sub FolderTree_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles folderTree.DoubleClick

        If fMain Is Nothing Then Exit Sub

        Try
            Dim TreeView As FolderView
            Try
                TreeView = CType(sender, FolderView)
            Catch ex As Exception
                DP.dpEx(ex, "Error casting FolderTree into tree! Unable to display folder", True)
                Return
            End Try

            Dim strPath As String = TreeView.SelectedNode.Path
            ' Exit Try skips straight past the remaining steps to the end of the outer Try.
            If strPath = "" Then Exit Try 'do nothing if it was a desktop function

            If Directory.Exists(strPath) Then
                ' A failure while updating history is reported but does not stop the folder from
                ' loading.
                Try
                    'Add to the recent history list
                    DP.dpUniqueAdd(btnHistoryList, strPath)
                    DP.dpUniqueAdd(fMain.listRecentFolders, strPath)
                Catch ex As Exception
                    DP.dpEx(ex, "Unable to add current folder to recent folders", False)
                End Try

                Background.backSetStatus("Loading folder: " + strPath, "", "", False, False)
                'Make the main filing form display the images in this folder
                frmMain.pubImages.DisplayFolder(strPath, True, True, True)
            End If


        Catch ex As Exception
            DP.dpEx(ex, "In Tree Double Click!", False)
        End Try

    End Sub



    Private Sub FolderTree_FolderViewDragDrop(ByVal sender As Object, ByVal e As SkySoftware.FolderViewControl.FolderViewDragDropEventArgs) Handles folderTree.FolderViewDragDrop

        Dim DestFolder As String = ""
        Dim FilesToFile As New ArrayList


        'First check our mutable lock
        If fMain Is Nothing Then Exit Sub
        ' Static, so the flag persists across calls. Message boxes shown during a drop can let
        ' another drop event arrive, and this makes that second drop return at once. The Finally
        ' below clears it even after an exception.
        Static bDroppingFiles As Boolean = False
        'Don't allow two copy overs to progress at the same time
        If bDroppingFiles = True Then Exit Sub
        bDroppingFiles = True

        Try
            Dim tv As SkySoftware.FolderViewControl.FolderView = DirectCast(sender, SkySoftware.FolderViewControl.FolderView)
            ' OK, cancel the default action, because its a directory tree
            e.DoDefaultShellDropAction = False

            'Loop through each file path and add to our list of files to be transfered.
            Dim strFileList As String = ""
            Dim strFilePath As String
            Dim FoldersToMove As New ArrayList
            Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Dim strDir As String
            If Not (e.Data Is Nothing) Then
                If e.Data.GetDataPresent(DataFormats.FileDrop) Then
                    ' Dropped entries are split by type: each directory triggers an immediate
                    ' notice but is still queued for the move-confirmation step below, and
                    ' everything else is queued for filing.
                    For Each strFilePath In DirectCast(e.Data.GetData(DataFormats.FileDrop), String())
                        strFileList = strFileList + "  " + strFilePath
                        If Directory.Exists(strFilePath) Then
                            XtraMessageBox.Show("Can not currently move Folders. You need to move the images inside the folder: " + strFilePath)
                            FoldersToMove.Add(strFilePath)
                        Else
                            FilesToFile.Add(strFilePath)
                        End If
                    Next
                End If
            End If

            'Get our destination folder
            Dim sourceNode As FOVTreeNode = e.Node
            ' The drop target node supplies the destination; without a node, DestFolder stays "".
            If Not sourceNode Is Nothing Then DestFolder = sourceNode.Path

            ' Each folder is confirmed, then moved, and only after a successful move are its
            ' database records rewritten. A declined or failed move skips that folder's records.
            If FoldersToMove.Count > 0 Then
                'Move our folders
                'First we have to get a list of all our images within each folder
                Dim xpColAllImages As New DevExpress.Xpo.XPCollection
                'Build up a list of the dirs we need to process
                For Each strDir In FoldersToMove
                    Dim strMove As String
                    Try
                        strMove = "Do you want to move the folder: " + strDir + " to: " + DestFolder + "?"
                        Dim resAns As DialogResult = XtraMessageBox.Show(strMove, "Move Folder", MessageBoxButtons.YesNo)
                        If resAns <> DialogResult.Yes Then Continue For

                        ' For example, dropping C:\Pics\Trip onto D:\Archive moves it to
                        ' D:\Archive\Trip.
                        Directory.Move(strDir, Path.Combine(DestFolder, Path.GetFileName(strDir)))
                    Catch ex As Exception
                        DP.dpEx(ex, "Unable to move directory: " + strDir + " to: " + DestFolder, True)
                        Continue For
                    End Try

                    ' Records are looked up by the old folder path, since the stored paths still
                    ' hold it at this point.
                    Dim xpColFolderImages As DevExpress.Xpo.XPCollection = DP.DPDB.ListFolder(strDir)
                    For Each img As imageDB.ImageMetaData In xpColFolderImages
                        ' A binary, case-sensitive replace of every occurrence of the old folder
                        ' path; for example, C:\Pics\Trip\a.jpg becomes D:\Archive\Trip\a.jpg.
                        Dim NewPath As String = Replace(img.FullPath, strDir, Path.Combine(DestFolder, Path.GetFileName(strDir)), , , CompareMethod.Binary)
                        If NewPath <> "" Then
                            'OK we found it. Commit new filename before we do anything else
                            img.FullPath = NewPath
                            img.MetaSafeSave(True)
                        End If
                    Next
                Next
            End If

            ' The wait cursor is reset before the filing dialog opens.
            Windows.Forms.Cursor.Current = Cursors.Default

            If FilesToFile.Count > 0 Then
                'OK now actually ask about filing
                If TypeOf (Me.ParentForm) Is frmMain Then
                    CType(Me.ParentForm, frmMain).LaunchFrmFileDialog(DestFolder, FilesToFile)
                Else
                    fMain.LaunchFrmFileDialog(DestFolder, FilesToFile)
                End If
            End If

        Catch ex As Exception
            DP.dpEx(ex, "Failure in file drop on File Cabinet", True)
        Finally
            bDroppingFiles = False
            Cursor.Current = Cursors.Default
        End Try


    End Sub


    ''' <summary>
    ''' Shows the selected folder's last path segment in the status bar and the dock caption. It
    ''' does nothing when called off the UI thread, and any exception is swallowed.
    ''' </summary>
    Private Sub FolderTree_AfterSelect(ByVal sender As Object, ByVal e As SkySoftware.FolderViewControl.FolderViewEventArgs) Handles folderTree.AfterSelect
        If fMain Is Nothing Then Exit Sub

        Try
            If fMain.InvokeRequired Then Exit Sub

            Background.backSetStatus("", "", "Filing in: " + Path.GetFileName(e.Node.Path), False, False)
            fMain.dockFileCabinet.Text = "File: " + Path.GetFileName(e.Node.Path)
        Catch ex As Exception

        End Try


    End Sub

#End Region

#Region " Customization Stuff "

    ''' <summary>
    ''' Clears favorites filtering and checkboxes, roots at the desktop, and stores "Desktop" as the
    ''' mode.
    ''' </summary>
    Private Sub btnShowDesktop_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnShowDesktop.ItemClick

        ShowCustomized(folderTree, False)
        btnCustomize.Caption = "Customize..."
        btnCustomize.ShowCaptionOnBar = False
        folderTree.ShowCheckBoxes = False

        folderTree.SetSpecialFolderAsRoot(SpecialFolders.sfDesktop)
        SaveSetting(SPLicense.RegName, "Filing", Me.PreferencesName + "-ImageMode", "Desktop")

    End Sub

    Private Sub btnShowDrives_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnShowDrives.ItemClick

        ShowCustomized(folderTree, False)
        btnCustomize.Caption = "Customize..."
        btnCustomize.ShowCaptionOnBar = False
        folderTree.ShowCheckBoxes = False

        folderTree.SetSpecialFolderAsRoot(SpecialFolders.sfDrives)
        SaveSetting(SPLicense.RegName, "Filing", Me.PreferencesName + "-ImageMode", "Drives")

    End Sub

    ''' <summary>
    ''' Switches only if the configured cabinet folder exists; otherwise the user is told and the
    ''' current root and stored mode are left unchanged.
    ''' </summary>
    Private Sub btnShowFC_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnShowFC.ItemClick

        If Directory.Exists(DP.dpSettings_Renamed.sFileCabinetDir) Then
            ShowCustomized(folderTree, False)
            folderTree.ShowCheckBoxes = False
            btnCustomize.Caption = "Customize..."
            btnCustomize.ShowCaptionOnBar = False

            folderTree.RootFolder = DP.dpSettings_Renamed.sFileCabinetDir
            SaveSetting(SPLicense.RegName, "Filing", Me.PreferencesName + "-ImageMode", "FileCabinet")
        Else
            XtraMessageBox.Show("Your file cabinet folder: " + DP.dpSettings_Renamed.sFileCabinetDir + " does not exist. Please change the location so it can be displayed.")
        End If


    End Sub

    ''' <summary>
    ''' The first click enters customizing, showing every drive with checkboxes; the second applies
    ''' the ticks and switches to the filtered view. Filtering is turned off first so nodes are not
    ''' deleted while the full drive tree is rebuilt for ticking. The customizing view itself is
    ''' never stored as a mode.
    ''' </summary>
    Private Sub btnCustomize_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnCustomize.ItemClick

        Dim item As DevExpress.XtraBars.BarLargeButtonItem = e.Item

        ShowCustomized(folderTree, False)

        If Customizing = False Then
            item.Caption = "Click to Apply Changes"
            item.ShowCaptionOnBar = True
            barStatus.Visible = True
            Customizing = True
            folderTree.ShowCheckBoxes = True
            folderTree.SetSpecialFolderAsRoot(SpecialFolders.sfDrives)
        Else
            item.Caption = "Customize..."
            item.ShowCaptionOnBar = False
            barStatus.Visible = False
            ' Must run before the checkboxes are hidden, because it reads each node's Checked
            ' state.
            ApplyCustomization(folderTree)
            folderTree.ShowCheckBoxes = False
            folderTree.HasButtons = True
            Customizing = False
            ' Re-rooting at Drives with the filter on makes every re-added node pass through
            ' folderTree_NodeAdd against the newly saved list.
            ShowCustomized(folderTree, True)
        End If


    End Sub

    'Shows our customized list (can be deliberately activated!)
    Private Function ShowCustomized(ByVal Tree As FolderView, ByVal Activate As Boolean) As Boolean
        ' The flag is set before re-rooting so that nodes added during the reload are already
        ' filtered. Passing False only clears the flag; the tree is not reloaded, so the caller
        ' sets the root it wants.
        Try
            If Activate = True Then
                ShowCustomOnly = True
                Tree.SetSpecialFolderAsRoot(SpecialFolders.sfDrives)
            Else
                ShowCustomOnly = False
            End If
        Catch ex As Exception
            DP.dpEx(ex, "Failed to show customized drive list", False)
        Finally
        End Try


    End Function

    ''' <summary>
    ''' Walks the tree with GetFirstNode and GetNextNode and collects the paths of checked nodes,
    ''' skipping empty or missing paths. It returns False at once when the tree has no nodes.
    ''' </summary>
    Private Function ApplyCustomization(ByVal Tree As FolderView) As Boolean

        Dim MyNode As FOVTreeNode
        Dim NewList As New ArrayList

        MyNode = Tree.GetFirstNode
        If MyNode Is Nothing Then Return False

        Try
            Do
                If MyNode.Checked Then
                    If Not MyNode.Path Is Nothing Then
                        If MyNode.Path <> "" Then
                            NewList.Add(MyNode.Path)
                        End If
                    End If
                End If
                MyNode = Tree.GetNextNode()
            Loop Until MyNode Is Nothing
        Catch ex As Exception
            DP.dpEx(ex, "Problem adding drives to customization list", False)
        End Try

        ' With nothing checked, the previous list and its file are kept rather than replaced by an
        ' empty list.
        If NewList.Count > 0 Then
            CustomDriveList = NewList
            Try
                Dim xs As New System.Xml.Serialization.XmlSerializer(GetType(System.Collections.ArrayList))
                ' Same path the PreferencesName setter reads, so the saved list is the one
                ' reloaded next time.
                Dim SaveFile As String = System.IO.Path.Combine(DP.dpSettings_Renamed.sWorkingDir, Me.PreferencesName + ".xml")
                ' StreamWriter with a path overwrites any existing file.
                Dim wr As TextWriter = New StreamWriter(SaveFile)
                xs.Serialize(wr, CustomDriveList)
                DP.dpLog("Wrote custom drive list to: " + SaveFile, "", True)
                wr.Close()
            Catch ex As Exception
                DP.dpEx(ex, "Problem writing custom Drive list", False)
            End Try
        End If

    End Function

    Private Sub folderTree_BeforeExpand(ByVal sender As Object, ByVal e As SkySoftware.FolderViewControl.FolderViewCancelEventArgs) Handles folderTree.BeforeExpand

    End Sub


    ''' <summary>
    ''' Runs for each node the tree adds. In favorites mode it removes unwanted nodes; in
    ''' customizing mode it sets their ticks.
    ''' </summary>
    Private Sub folderTree_NodeAdd(ByVal sender As Object, ByVal e As SkySoftware.FolderViewControl.FolderViewEventArgs) Handles folderTree.NodeAdd

        If fMain Is Nothing Then Exit Sub
        If e Is Nothing Then Exit Sub
        If e.Node Is Nothing Then Exit Sub

        Dim bHandlingRoot As Boolean = False

        Try
            If Not e.Node.Parent Is Nothing Then
                ' Flags a node whose parent is captioned "My Computer"; the flag is passed on to
                ' DP.CollectionContainsFolder.
                If e.Node.Parent.Text = "My Computer" Then bHandlingRoot = True Else bHandlingRoot = False
            End If

            If ShowCustomOnly Then
                Dim strTestPath As String = e.Node.Path
                ' The Drives node itself is never deleted, so the filtered tree keeps its root.
                If Not e.Node.IsSpecialFolder(SpecialFolders.sfDrives) Then
                    ' Nodes with an empty path or no match in the list are removed, and nothing
                    ' further is done for them.
                    If strTestPath = "" OrElse DP.CollectionContainsFolder(CustomDriveList, strTestPath, bHandlingRoot) = False Then
                        e.Node.Delete()
                        Exit Sub
                    End If
                    'Make sure the folder still exists
                    If (Not e.Node.IsSpecialFolder(SpecialFolders.sfDrives) AndAlso Not Directory.Exists(e.Node.Path)) Then
                        e.Node.Delete()
                        Exit Sub
                    End If
                End If

            ElseIf Customizing Then
                ' Ticks reflect the currently saved list, so an unchanged second click saves the
                ' same selection again.
                Dim strTestPath As String = e.Node.Path
                If strTestPath <> "" AndAlso DP.CollectionContainsFolder(CustomDriveList, strTestPath, bHandlingRoot) Then
                    e.Node.Checked = True
                Else
                    e.Node.Checked = False
                End If
            End If
        Catch ex As Exception
            DP.dpEx(ex, "Failed to add new node: " + e.Node.Text, False)
        End Try

    End Sub

#End Region

#Region " Quick History List "

    ''' <summary>
    ''' With an empty list or no selected entry, only an explanatory message is shown. Otherwise the
    ''' chosen path is selected in fMain.ctlFileImages.folderTree and its images are displayed,
    ''' provided it still exists on disk.
    ''' </summary>
    Private Sub btnHistoryList_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnHistoryList.ItemClick
        Try
            If btnHistoryList.Strings.Count < 1 OrElse btnHistoryList.ItemIndex < 0 Then
                XtraMessageBox.Show("The History List remembers filing folders you view or file in. As you file your images it will build up a list of recently used filing locations so you can revisit them quickly.", "Recent Locations", MessageBoxButtons.OK)
                Exit Sub
            End If

            Dim DestDir As String
            With btnHistoryList.Strings
                DestDir = .Item(btnHistoryList.ItemIndex)
            End With

            If Directory.Exists(DestDir) Then
                fMain.ctlFileImages.folderTree.SelectNode(DestDir, Nothing, True)
                Background.backSetStatus("Loading folder: " + DestDir, "", "", False, False)

                'Make the main filing form display the images in this folder
                frmMain.pubImages.DisplayFolder(DestDir, True, True, True)
            Else
                XtraMessageBox.Show("Folder: " + DestDir + " no longer exists.")
            End If

        Catch ex As Exception
            DP.dpEx(ex, "Launching Quick File folder", True)
        End Try
    End Sub


#End Region

#Region " Favorite Locations "

    Private Sub btnShowFavorites_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnShowFavorites.ItemClick
        SetMode("Favorites")
    End Sub

    ''' <summary>
    ''' Only "Favorites" is handled; any other string does nothing. The final ShowCustomized call
    ''' re-roots at Drives with filtering on, so the tree ends up showing only the saved list.
    ''' </summary>
    Private Sub SetMode(ByVal Mode As String)
        Try
            Select Case Mode
                Case "Favorites"
                    folderTree.SetSpecialFolderAsRoot(SpecialFolders.sfDrives)
                    folderTree.ShowCheckBoxes = False
                    btnCustomize.Caption = "Customize..."
                    btnCustomize.ShowCaptionOnBar = False
                    barStatus.Visible = False

                    SaveSetting(SPLicense.RegName, "Filing", Me.PreferencesName + "-ImageMode", "Favorites")

                    ShowCustomized(folderTree, True)

            End Select
        Catch ex As Exception
            DP.dpEx(ex, "Failed to set File Cabinet Mode to Favorites", False)
        End Try
    End Sub


#End Region

    ''' <summary>
    ''' Rebuilds the view; in favorites mode the re-added nodes go through folderTree_NodeAdd
    ''' filtering again.
    ''' </summary>
    Private Sub btnRefresh_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnRefresh.ItemClick
        folderTree.RefreshView()
    End Sub


End Class
End Namespace
