' Shows keywords or categories as a data-bound DevExpress tree whose nodes carry a three-state
' check mark describing the currently selected images. Each node's Tag holds a count of how many
' selected images carry that keyword or category. SetImages resets the counts through
' ClearSelection and recounts them, GetStateImage turns a count into a mark, and GetChecked reads
' the counts back. Clicking a check image toggles it and reports Edited to the hosting cSmartTree.
' Dropped files get the target's keyword or category, and a double-click shows the node's images.
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Columns
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DigitalPro.imageDB
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports System.ComponentModel

Namespace DigitalPro
Partial Friend Class cTree
    Inherits DevExpress.XtraTreeList.TreeList
    ''' <summary>
    ''' Holds "Keywords", "Collections" or "IPTC Categories" as passed to init; it picks the field
    ''' names there and the counting branch in SetImages.
    ''' </summary>
    Private mType As String
    Private mTitle As String
    ''' <summary>
    ''' Node counts are compared with this list's Count, so it is kept until SetImages receives a
    ''' new list.
    ''' </summary>
    Private mImages As SortedList ' CurrentSelection as sortedlist of clImage
    ''' <summary>
    ''' Data source of the tree; node Ids are used as indexes into it to reach the Keyword or
    ''' Category behind a node.
    ''' </summary>
    Private mCollection As DevExpress.Xpo.XPCollection
    Private mKeyField As String
    Private mDisplayField As String
    Private mChecked() As Integer
    Private colCatSel As TreeListColumn
    ''' <summary>
    ''' Set when a check change touches an IPTC category or a keyword, and cleared whenever Edited
    ''' is assigned.
    ''' </summary>
    Private bIPTCEdited As Boolean = False
    ''' <summary>
    ''' Indexes into the state image list; GetStateImage picks among these three from a node's
    ''' count.
    ''' </summary>
    Private Const TREE_UNCHECKED As Integer = 0 ' Unchecked state
    Private Const TREE_CHECKED As Integer = 1 ' Checked state
    Private Const TREE_GRAYED As Integer = 2 ' Unknown state
    ''' <summary>
    ''' One entry of the list GetChecked returns: the bound record, and Checked when all selected
    ''' images carry it or Indeterminate when only some do.
    ''' </summary>
    Public Structure TreeNodeInfo
        Public NodeObject As Object
        Public [Checked] As System.Windows.Forms.CheckState
    End Structure

    ''' <summary>
    ''' Re-reads the bound collection without recounting check marks; RefreshTree also reapplies the
    ''' selection.
    ''' </summary>
    Friend Sub ReLoad()
        Try
            If Not mCollection Is Nothing Then mCollection.Reload()
        Catch ex As System.Exception
            DP.dpEx(ex, "Failed to refresh Tree", False)
        End Try
    End Sub

    Friend Function IsIPTCEdited() As Boolean
        Return bIPTCEdited
    End Function

    ''' <summary>
    ''' Loads a drag cursor embedded as a manifest resource; any other sType leaves the cursor as it
    ''' is. The assembly is looked up once and kept in the Static variable.
    ''' </summary>
    Private Sub SetCursor(ByVal sType As String)
        Static s_result As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()

        Select Case sType
            Case "Copy" : Me.Cursor = New Cursor(s_result.GetManifestResourceStream("dp.cursor_copy.ico"))
            Case "Move" : Me.Cursor = New Cursor(s_result.GetManifestResourceStream("dp.cursor_move.ico"))
            Case "Delete" : Me.Cursor = New Cursor(s_result.GetManifestResourceStream("dp.cursor_delete.ico"))
        End Select
    End Sub
    ' Just returns the focused item as an object
    ' (allowing you to check the type before casting)
    Friend Function GetFocusedItem() As Object
        ' With no focused node the Id lookup throws, which is logged and turned into Nothing.
        Try
            Return (mCollection(GetFocusedNode.Id))
        Catch ex As System.Exception
            DP.dpEx(ex, "Failed to get focused node", False)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Binds the tree to tCollection. KeyFieldName and ParentFieldName build the hierarchy: a
    ''' keyword nests under the keyword whose KeywordName equals its KeywordGroup, and a category
    ''' under the one whose FullPath equals its ParentCategory. An mType other than the three names
    ''' leaves the title and field names unset.
    ''' </summary>
    Friend Overloads Sub init(ByVal tCollection As DevExpress.Xpo.XPCollection, ByVal tType As String)
        Try
            Me.SelectImageList = Nothing

            mCollection = tCollection
            mType = tType

            ' Set the display caption for the column heading
            Select Case mType
                Case "Keywords" : mTitle = "Keywords"
                Case "Collections" : mTitle = "Collections"
                Case "IPTC Categories" : mTitle = "IPTC Categories"
            End Select

            ' Set the column names
            With Me
                Select Case mType
                    Case "Keywords"
                        mKeyField = "KeywordName" : mDisplayField = "KeywordName"
                        .ParentFieldName = "KeywordGroup"
                    Case "Collections", "IPTC Categories"
                        mKeyField = "FullPath" : mDisplayField = "CategoryName"
                        .ParentFieldName = "ParentCategory"
                End Select

                ' And initialize collections, displayer &nav image
                .KeyFieldName = mKeyField
                Me.DataSource = mCollection
                mCollection.Reload()
                Dim tCol As TreeListColumn
                ' Reuses a column that already exists for the display field instead of adding a
                ' second one.
                If .Columns(mDisplayField) Is Nothing Then
                    tCol = .Columns.AddField(mDisplayField)
                Else
                    tCol = .Columns(mDisplayField)
                End If
                ' The column is read-only in both its editor and its options, so clicks only focus
                ' or toggle nodes and never open an in-place editor.
                tCol.ColumnEdit = New RepositoryItemTextEdit
                tCol.ColumnEdit.ReadOnly = True
                tCol.Caption = mTitle
                tCol.OptionsColumn.ReadOnly = True
                tCol.OptionsColumn.AllowSort = True
                tCol.SortOrder = SortOrder.Ascending
                tCol.VisibleIndex = 0
            End With


            Try
                Me.Refresh()
                Me.BestFitColumns()
                ' Focuses the first node so GetFocusedNode has a value after loading.
                If Nodes.Count > 0 Then MoveFirst()
            Catch ex As System.Exception
                DP.dpEx(ex, "Failed to layout & navigate tree: " & mType, False)
            End Try
        Catch ex As Exception
            DP.dpEx(ex, "failed to initialize category/keyword tree", False)
        End Try
    End Sub
    ''' <summary>
    ''' Reloads the records and, unless bTreeOnly, recounts the check marks for the last image list
    ''' through SetImages(Nothing). When IsUIThread reports False it returns without doing anything.
    ''' </summary>
    Friend Sub RefreshTree(Optional ByVal bTreeOnly As Boolean = False)
        Try
            If Not IsUIThread() Then Exit Sub
            mCollection.Reload()
            If Not bTreeOnly Then
                SetImages(Nothing)
            End If
        Catch ex As System.Exception
            DP.dpEx(ex, "Failure refreshing tree!", False)
        End Try
    End Sub
    ''' <summary>
    ''' Resets the count of each root node and its descendants to zero, with painting suspended
    ''' between BeginUpdate and EndUpdate.
    ''' </summary>
    Friend Sub ClearSelection()
        Try
            BeginUpdate()
            Dim tNode As TreeListNode
            For Each tNode In Nodes
                UnCheck(tNode, True)
            Next
            EndUpdate()
        Catch ex As System.Exception
            DP.dpEx(ex, "Failed in ClearSelection", False)
        End Try
    End Sub
    ''' <summary>
    ''' Count of images passed to the latest SetImages; AssignKeyword compares node counts against
    ''' it.
    ''' </summary>
    Dim mvar_ImageCount As Integer = 0
    ''' <summary>
    ''' A Nothing argument reuses the stored list, and with no stored list there is nothing to
    ''' count. Each image's keywords or categories add one to the matching node. With three images,
    ''' a keyword on two of them ends with Tag 2 and is grayed, and one on all three ends with Tag 3
    ''' and is checked. Keys with no node are skipped.
    ''' </summary>
    Friend Sub SetImages(ByVal tImages As System.Collections.SortedList)
        If Not tImages Is Nothing Then
            Me.mImages = tImages
        ElseIf Not Me.mImages Is Nothing Then
            tImages = Me.mImages
        Else
            Exit Sub
        End If

        ' The new selection starts unedited, since counting reflects stored metadata rather than a
        ' user change.
        Me.Edited = False : Me.bIPTCEdited = False

        Try
            ClearSelection()
            mvar_ImageCount = tImages.Count

            BeginUpdate()

            Select Case Me.mType
                Case "Keywords"
                    For Each oImage As clImage In tImages.Values
                        oImage.MetaLoad(DPDB.dbSession, False, True, False, False)
                        If Not oImage.Meta Is Nothing Then
                            If Not oImage.Meta.Keywords Is Nothing Then
                                For Each oKey As Keyword In oImage.Meta.Keywords
                                    Call AssignKeyword(oKey)
                                Next
                            End If
                        End If
                    Next

                Case "Collections", "IPTC Categories"
                    For Each oImage As clImage In tImages.Values
                        oImage.MetaLoad(DPDB.dbSession, False, True, False, False)
                        If Not oImage.Meta Is Nothing Then
                            If Not oImage.Meta.Categories Is Nothing Then
                                For Each oCat As Category In oImage.Meta.Categories
                                    Dim tn As TreeListNode = FindNodeByKeyID(oCat.FullPath)
                                    If Not tn Is Nothing Then
                                        ' The mark follows the running count, so a node may show
                                        ' grayed until the last image carrying the category brings
                                        ' it up to tImages.Count.
                                        tn.Tag = CInt(tn.Tag) + 1
                                        If CInt(tn.Tag) = tImages.Count Then
                                            If tn.StateImageIndex <> TREE_CHECKED Then tn.StateImageIndex = TREE_CHECKED
                                        Else
                                            If tn.StateImageIndex <> TREE_GRAYED Then tn.StateImageIndex = TREE_GRAYED
                                        End If
                                    End If

                                Next
                            End If
                        End If
                    Next
            End Select
        Catch ex As System.Exception
            DP.dpEx(ex, "Failure in setting images for tree", True)
        Finally
            ' Edited is cleared again here, so an Edited = True set by AssignKeyword during
            ' counting does not survive the load.
            Me.Edited = False
            Me.EndUpdate()
        End Try

    End Sub

    ''' <summary>
    ''' Adds one to the count of the node keyed by the keyword's name and recomputes its mark
    ''' against mvar_ImageCount. Counts must have been reset first, as SetImages does through
    ''' ClearSelection.
    ''' </summary>
    Friend Sub AssignKeyword(ByVal tKeyword As Keyword)
        Try
            Dim tn As TreeListNode = FindNodeByKeyID(tKeyword.KeywordName)
            If Not tn Is Nothing Then
                tn.Tag = CInt(tn.Tag) + 1
                If CInt(tn.Tag) = mvar_ImageCount Then
                    If tn.StateImageIndex <> TREE_CHECKED Then tn.StateImageIndex = TREE_CHECKED : Me.Edited = True
                Else
                    If tn.StateImageIndex <> TREE_GRAYED Then tn.StateImageIndex = TREE_GRAYED : Me.Edited = True
                End If
            End If
        Catch ex As System.Exception
            DP.dpEx(ex, "Failed assigning keyword to tree", False)
        End Try
    End Sub

    Private m_Edited As Boolean = False
#Region " Properties "
    ''' <summary>
    ''' Assigning any value clears bIPTCEdited and forwards the value to the parent, which must be a
    ''' cSmartTree or the cast throws. Code that wants the IPTC flag set has to set it after Edited.
    ''' </summary>
    Friend Property Edited() As Boolean
        Get
            Return m_Edited
        End Get
        Set(ByVal NewVal As Boolean)
            Me.bIPTCEdited = False
            m_Edited = NewVal
            CType(Me.Parent, cSmartTree).SetEdited(NewVal)
        End Set
    End Property

    Friend Property IPTCEdited() As Boolean
        Get
            Return Me.bIPTCEdited
        End Get
        Set(ByVal Value As Boolean)
            Me.bIPTCEdited = Value
        End Set
    End Property

    ' This routine toggles the check state of
    ' the passed node
    Private Sub SetCheckedNode(ByVal node As DevExpress.XtraTreeList.Nodes.TreeListNode)
        ' A grayed or clear node becomes checked for every selected image (count = mImages.Count),
        ' and a checked node becomes clear (count 0). Nothing changes when no image list has been
        ' set.
        Dim newCheckState As System.Windows.Forms.CheckState = GetCheckState(node.Tag)
        'Cache the nodes check state
        If Not mImages Is Nothing Then
            BeginUpdate()
            ' Change the state of the node
            If (newCheckState = CheckState.Indeterminate Or _
               newCheckState = CheckState.Unchecked) Then
                node.Tag = mImages.Count
                If node.StateImageIndex <> TREE_CHECKED Then node.StateImageIndex = TREE_CHECKED

            Else
                node.Tag = 0
                If node.StateImageIndex <> TREE_UNCHECKED Then node.StateImageIndex = TREE_UNCHECKED
            End If

            Me.EndUpdate()

            ' Then update the display
            Dim tObj As Object = GetDataRecordByNode(node)
            ' Edited is assigned before bIPTCEdited because the Edited setter clears bIPTCEdited.
            ' IPTC categories and every keyword raise the IPTC flag, while other categories only
            ' mark the tree edited.
            If tObj.GetType Is GetType(Category) Then
                Me.Edited = True
                Dim tcat As Category = tObj
                If tcat.IsIPTC Then
                    Me.bIPTCEdited = True
                End If
            ElseIf tObj.GetType Is GetType(Keyword) Then
                Me.Edited = True
                Me.bIPTCEdited = True
            Else
                Me.Edited = True
            End If

        End If
    End Sub
    ''' <summary>
    ''' Maps a node count to a check state. With 4 images, 4 is Checked, 1 to 3 is Indeterminate and
    ''' 0 is Unchecked. With no image list, or an empty one, every node reads Unchecked.
    ''' </summary>
    Private Function GetCheckState(ByVal tData As Integer) As System.Windows.Forms.CheckState
        If mImages Is Nothing OrElse mImages.Count = 0 Then
            Return CheckState.Unchecked
        ElseIf tData = mImages.Count Then
            Return CheckState.Checked
        ElseIf tData > 0 Then
            Return CheckState.Indeterminate
        Else
            Return CheckState.Unchecked
        End If
    End Function

#End Region

    ''' <summary>
    ''' Runs as nodes are drawn, so the shown image is taken from the count in Tag rather than from
    ''' StateImageIndex.
    ''' </summary>
    Private Sub cTree_GetStateImage(ByVal sender As Object, ByVal e As DevExpress.XtraTreeList.GetStateImageEventArgs) _
        Handles Me.GetStateImage
        Dim newCheckState As System.Windows.Forms.CheckState = GetCheckState(e.Node.Tag)
        If newCheckState = System.Windows.Forms.CheckState.Unchecked Then
            e.NodeImageIndex = TREE_UNCHECKED
        ElseIf newCheckState = System.Windows.Forms.CheckState.Checked Then
            e.NodeImageIndex = TREE_CHECKED
        Else
            e.NodeImageIndex = TREE_GRAYED
        End If
    End Sub


    ''' <summary>
    ''' Returns each node whose count is above zero, keyed by node Id, walking every root and its
    ''' descendants. With bEditedOnly and no edit it sets WasEdited False and returns Nothing. An
    ''' exception is logged and also gives Nothing.
    ''' </summary>
    Friend Function GetChecked(ByVal bEditedOnly As Boolean, ByRef WasEdited As Boolean, Optional ByVal bGray As Boolean = False) As SortedList
        Dim tReturn As New SortedList

        If bEditedOnly AndAlso Not Edited Then
            WasEdited = False
            Return Nothing
        End If

        Try
            Dim tNode As TreeListNode
            For Each tNode In Nodes
                AddChecked(tNode, tReturn, True, bGray)
            Next

            WasEdited = True
            Return tReturn
        Catch ex As System.Exception
            DP.dpEx(ex, "Error getting checked nodes.", True)
            Return Nothing
        End Try

    End Function
    ''' <summary>
    ''' Adds tNode when at least one selected image carries it, marked Checked when all of them do,
    ''' then recurses into its children.
    ''' </summary>
    Private Sub AddChecked(ByRef tNode As TreeListNode, ByRef tReturn As SortedList, _
        ByVal bRecursive As Boolean, ByVal bGray As Boolean)
        If CInt(tNode.Tag) > 0 Then
            Dim tInfo As TreeNodeInfo
            tInfo.NodeObject = GetDataRecordByNode(tNode)
            If CInt(tNode.Tag) = mImages.Count Then
                tInfo.Checked = CheckState.Checked
            Else
                tInfo.Checked = CheckState.Indeterminate
            End If
            tReturn.Add(tNode.Id, tInfo)
        End If
        If bRecursive AndAlso tNode.Nodes.Count > 0 Then
            Dim sNode As TreeListNode
            For Each sNode In tNode.Nodes
                AddChecked(sNode, tReturn, True, bGray)
            Next
        End If
    End Sub
    ''' <summary>
    ''' CheckState.Unchecked is 0, so this resets the node's count as well as its image.
    ''' </summary>
    Private Sub UnCheck(ByVal tNode As TreeListNode, ByVal bRecursive As Boolean)
        Try
            tNode.Tag = CheckState.Unchecked
            If tNode.StateImageIndex <> TREE_UNCHECKED Then tNode.StateImageIndex = TREE_UNCHECKED
            If bRecursive AndAlso tNode.Nodes.Count > 0 Then
                Dim sNode As TreeListNode
                For Each sNode In tNode.Nodes
                    UnCheck(sNode, True)
                Next
            End If
        Catch ex As System.Exception
            DP.dpEx(ex, "Failed unchecking Tree node!", True)
        End Try
    End Sub
    Sub New()
        MyBase.New()
        ' Needed for OnDragEnter and OnDragDrop to receive drops.
        Me.AllowDrop = True
        Call InitializeComponent()
        Me.LookAndFeel.UseDefaultLookAndFeel = True
    End Sub

    Protected Overrides Sub OnDragEnter(ByVal drgevent As System.Windows.Forms.DragEventArgs)
        ' The Static flag makes a nested call return at once, and Finally clears it even when the
        ' node branch exits early.
        Static inDragEnter As Boolean = False
        If inDragEnter Then Exit Sub

        inDragEnter = True
        Dim tData As String = ""
        Try
            Dim tFormats() As String = drgevent.Data.GetFormats(True)
            Dim tFormat As String
            For Each tFormat In tFormats
                Select Case tFormat
                    ' A node dragged inside a tree gets effect None here and is passed to the base
                    ' TreeList; any other data, such as files, is accepted as Copy.
                    Case "DevExpress.XtraTreeList.Nodes.TreeListNode"
                        drgevent.Effect = DragDropEffects.None
                        MyBase.OnDragEnter(drgevent)
                        Exit Sub
                    Case Else
                        tData = String.Concat(tData, " ", tFormat)
                End Select
            Next
            drgevent.Effect = DragDropEffects.Copy
        Catch ex As System.Exception
            DP.dpEx(ex, "Failure in DragEnter", False)
        Finally
            inDragEnter = False
        End Try
    End Sub

    Protected Overrides Sub OnQueryContinueDrag(ByVal qcdevent As System.Windows.Forms.QueryContinueDragEventArgs)
        MyBase.OnQueryContinueDrag(qcdevent)

    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            ' A left click on the check image toggles it without passing the click to the base
            ' control, so focus does not move. A right click opens the parent cSmartTree's menu at
            ' the mouse's screen position and is not passed on either.
            If e.Button = MouseButtons.Left Then
                Dim mhit As TreeListHitInfo = CalcHitInfo(New System.Drawing.Point(e.X, e.Y))

                If mhit.HitInfoType = HitInfoType.StateImage Then
                    SetCheckedNode(mhit.Node)

                Else
                    MyBase.OnMouseDown(e)
                End If
            ElseIf e.Button = MouseButtons.Right Then
                Dim tTree As cSmartTree = Me.Parent
                Dim tPoint As System.Drawing.Point = Control.MousePosition
                tTree.menuPopup.ShowPopup(tPoint)

            End If
        Catch ex As System.Exception
            DP.dpEx(ex, "Failure in Tree MouseDown", False)
        End Try
    End Sub

    Protected Overrides Sub OnDragDrop(ByVal drgevent As System.Windows.Forms.DragEventArgs)
        Dim tData As String = ""
        Dim tNewParent As Object = Nothing
        Dim hitInfo As TreeListHitInfo

        ' Get the node where we're dropping
        Dim tTarget As TreeListNode

        Dim tType As String
        ' The tree kind comes from its own name or its parent's name; any other tree ignores
        ' drops.
        If Me.Name = "treeCategories" OrElse Me.Parent.Name = "treeCategories" Then
            tType = "Categories"
        ElseIf Me.Name = "treeKeywords" OrElse Me.Parent.Name = "treeKeywords" Then
            tType = "Keywords"
        Else
            Exit Sub
        End If

        ' Drag coordinates are screen-based, so they are converted to client coordinates before
        ' hit testing; tTarget is Nothing when the drop lands on empty space.
        hitInfo = Me.CalcHitInfo(Me.PointToClient(New Point(drgevent.X, drgevent.Y)))
        tTarget = hitInfo.Node

        Try
            Dim tFiles() As String = drgevent.Data.GetData(System.Windows.Forms.DataFormats.FileDrop)
            ' No file list means a node drag. For keywords, the dragged keyword is moved under the
            ' target by setting its KeywordGroup to the target's name, which ParentFieldName turns
            ' into nesting. The change is saved under KEYWORDSAVELOCK. Category drags get no
            ' handling beyond the base control.
            If tFiles Is Nothing Then
                MyBase.OnDragDrop(drgevent)
                If tType = "Keywords" Then
                    If Not tTarget Is Nothing Then
                        tNewParent = DirectCast(mCollection(tTarget.Id), Keyword)
                        Dim dObj As DataObject = DirectCast(drgevent.Data, DataObject)
                        Dim sMoveNode As TreeListNode = DirectCast(dObj.GetData(GetType(TreeListNode)), TreeListNode)
                        Dim tKey As Keyword = mCollection(sMoveNode.Id)
                        tKey.KeywordGroup = DirectCast(tNewParent, Keyword).KeywordName
                        SyncLock KEYWORDSAVELOCK
                            tKey.Save()
                        End SyncLock
                    End If
                End If
            Else

                For Each tFile As String In tFiles
                    tData = String.Concat(tData, " ", tFile)
                Next

                If Not tTarget Is Nothing Then
                    Select Case tType
                        Case "Categories"
                            tNewParent = DirectCast(mCollection(tTarget.Id), Category)
                        Case "Keywords"
                            tNewParent = DirectCast(mCollection(tTarget.Id), Keyword)
                    End Select


                    Try
                        Me.Cursor = Cursors.WaitCursor
                        ' Otherwise assign the files to the drop category
                        For Each tFile As String In tFiles
                            Dim oImage As New clImage
                            oImage.Init(tFile, 1)
                            oImage.MetaLoad(DPDB.dbSession, False, True, False, True)
                            If Not oImage.Meta Is Nothing Then
                                Select Case tType
                                    Case "Categories"
                                        oImage.Meta.AddCategory(DirectCast(DPDB.ThreadSafe(tNewParent, False), Category), True, True)
                                    Case "Keywords"
                                        oImage.Meta.AddKeyword(DirectCast(DPDB.ThreadSafe(tNewParent, False), Keyword), True, True)
                                End Select
                                oImage.MetaSave(True)
                            End If
                        Next

                        ' Recounts the check marks for the current selection, since the dropped
                        ' files may be among the selected images.
                        SetImages(mImages)
                    Finally
                        Me.Cursor = Cursors.Default
                    End Try

                End If
            End If
        Catch ex As System.Exception
            DP.dpEx(ex, "Problem with Drop!", True)
        End Try
    End Sub

    ''' <summary>
    ''' Pending check edits are saved and the trees cleared before the view switches to the images
    ''' of the clicked node.
    ''' </summary>
    Private Sub cTree_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DoubleClick
        Dim oTarget As Object = Nothing
        Dim tDispType As String = ""
        Dim tTitle As String = ""
        Try
            Cursor.Current = Cursors.WaitCursor

            fMain.SaveChanges()
            fMain.ClearTrees()

            ' An unmatched parent leaves tDispType empty, which VB compares as equal to Nothing,
            ' so Case Nothing below exits; Finally still restores the cursor.
            If CType(CType(sender, Control).Parent, cSmartTree) Is fMain.treeCategories Then
                tDispType = "Categories"
            ElseIf CType(CType(sender, Control).Parent, cSmartTree) Is fMain.treeKeywords Then
                tDispType = "Keywords"
            End If

            With CType(sender, cTree)
                If Not .GetFocusedNode Is Nothing Then
                    Dim pKey As Integer = .FocusedNode.Id
                    Select Case tDispType
                        Case "Categories"
                            oTarget = DirectCast(mCollection(pKey), Category)
                            tTitle = DirectCast(mCollection(pKey), Category).CategoryName
                        Case "Keywords"
                            oTarget = DirectCast(mCollection(pKey), Keyword)
                            tTitle = DirectCast(mCollection(pKey), Keyword).KeywordName
                        Case Nothing
                            Exit Sub
                    End Select

                    Dim oImages As New SortedList
                    Dim tMinRating As Integer = 0
                    Try
                        Select Case tDispType
                            Case "Categories" : fMain.SetCaptions("Categories", tTitle)
                            Case "Keywords" : fMain.SetCaptions("Keywords", tTitle)
                        End Select
                        ' With the sub-category setting on, a query gathers the images of the
                        ' category and its descendants. Otherwise the record is reloaded and only
                        ' its own Images are shown.
                        If tDispType = "Categories" AndAlso dpSettings_Renamed.bDisplaySubCategories Then
                            With CType(oTarget, Category)
                                ' Matches every image in this category or in a category whose
                                ' FullPath lies under this category's path, so sub-categories are
                                ' included and siblings that only share the name's start are not.
                                Dim sWhere As New DevExpress.Data.Filtering.ContainsOperator("Categories",
                                    New DevExpress.Data.Filtering.GroupOperator(DevExpress.Data.Filtering.GroupOperatorType.Or,
                                        New DevExpress.Data.Filtering.BinaryOperator("FullPath", .FullPath),
                                        New DevExpress.Data.Filtering.BinaryOperator("FullPath", String.Concat(.FullPath, "\%"),
                                            DevExpress.Data.Filtering.BinaryOperatorType.Like)))
                                Dim coll As New DevExpress.Xpo.XPCollection(GetType(ImageMetaData), sWhere)
                                frmMain.pubImages.DisplayImages(coll, "Displaying Category", .CategoryName)
                            End With
                        Else

                            oTarget.reload()
                            frmMain.pubImages.DisplayImages(oTarget.Images, "", "")
                        End If
                    Catch ex As System.Exception
                        DP.dpEx(ex, "Failed to find image items", True)
                    End Try
                Else
                    XtraMessageBox.Show("Nothing Selected")
                End If

            End With
        Catch ex As System.Exception
            DP.dpEx(ex, "Failed in Tree Doubleclick", False)
        Finally
            Cursor.Current = Cursors.Default
        End Try


    End Sub
    ''' <summary>
    ''' Returns Nothing when no node has focus.
    ''' </summary>
    Public ReadOnly Property GetFocusedNode() As DevExpress.XtraTreeList.Nodes.TreeListNode
        Get
            Return Me.FocusedNode
        End Get
    End Property
    Private Sub SetDefaultCursor()
        Me.Cursor = Cursors.Default
    End Sub
#Region " Tree Event Handlers "
    ''' <summary>
    ''' Only logs; re-parenting a dragged keyword is done in OnDragDrop.
    ''' </summary>
    Private Sub cTree_AfterDragNode(ByVal sender As Object, ByVal e As DevExpress.XtraTreeList.NodeEventArgs) Handles Me.AfterDragNode
        dpLog("Got drag node in tree", "", False)
    End Sub
#End Region

End Class
End Namespace
