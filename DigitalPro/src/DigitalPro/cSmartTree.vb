' A user control that pairs a tree (treeControl) with a toolbar for editing keyword,
' collection-category and IPTC-category records. Init must run first: it hands the collection and
' type string to the tree and stores the type in mType. The add and delete handlers then branch on
' mType to create or delete Category or Keyword records through DPDB. Most Friend members forward
' straight to treeControl, so the edit flags, checked items and images live in the inner tree.
' After each create or delete the tree is reloaded or refreshed so the change shows, and Apply
' either refreshes the main form's selection or closes a dialog frmTree.
Imports DigitalPro.dpUtil
Imports DevExpress.XtraEditors
Imports DevExpress.Xpo

Namespace DigitalPro
Partial Public Class cSmartTree
    Inherits DevExpress.XtraEditors.XtraUserControl

    ''' <summary>
    ''' Display type set by Init and compared with "Keywords", "Collections" and "IPTC Categories".
    ''' In btnAddFolder any other value, including Nothing before Init, falls through to keyword
    ''' creation.
    ''' </summary>
    Dim mType As String

    Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Reads and writes the inner tree's flag; this control keeps no copy of its own.
    ''' </summary>
    Friend Property Edited() As Boolean
        Get
            Return treeControl.Edited
        End Get
        Set(ByVal Value As Boolean)
            treeControl.Edited = Value
        End Set
    End Property

    Friend Property IPTCEdited() As Boolean
        Get
            Return treeControl.IPTCEdited
        End Get
        Set(ByVal Value As Boolean)
            treeControl.IPTCEdited = Value
        End Set
    End Property

    ''' <summary>
    ''' Only switches the Apply button on or off; the tree's Edited flag is left untouched.
    ''' </summary>
    Public Sub SetEdited(ByVal Value As Boolean)
        If Value Then
            btnApply.Enabled = True
        Else
            btnApply.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Initialize the tree
    ''' </summary>
    ''' <param name="tCollection">The datacollection which will be displayed</param>
    ''' <param name="tType">The type of display which will be shown</param>
    ''' <remarks>Call this after filling datasets with data related to your image</remarks>
    Public Sub Init(ByRef tCollection As XPCollection, ByVal tType As String)
        ' Only the Keywords and Collections cases change the captions; other types keep the
        ' designer captions. Node dragging is switched on only for Keywords and is never switched
        ' off here.
        TreeControl.init(tCollection, tType)
        mType = tType
        ' Apply starts disabled after every Init and stays that way until SetEdited(True) is
        ' called.
        btnApply.Enabled = False
        Select Case tType
            Case "Keywords"
                btnAddFolder.Caption = "Add Keyword Group"
                btnAddNode.Caption = "Add Keyword"
                btnDelete.Caption = "Delete Current Keyword(Group)"
                treeControl.OptionsBehavior.DragNodes = True
            Case "Collections"
                btnAddFolder.Caption = "Add Top Level Category"
                btnAddNode.Caption = "Add Category"
                btnDelete.Caption = "Delete Current Category"
        End Select
    End Sub

    ''' <summary>
    ''' WasEdited is ByRef, so the tree can report back through it. bGray defaults to False, and the
    ''' SortedList comes straight from the tree.
    ''' </summary>
    Friend Function GetChecked(ByVal bEditedonly As Boolean, ByRef WasEdited As Boolean, Optional ByVal bGray As Boolean = False) As SortedList
        'fill the IPTC filter
        Return TreeControl.GetChecked(bEditedonly, WasEdited, bGray)
    End Function

    Friend Sub RefreshTree(Optional ByVal bTreeOnly As Boolean = False)
        TreeControl.RefreshTree(bTreeOnly)
    End Sub

    Friend Sub AssignKeyword(ByVal tKeyword As DigitalPro.imageDB.Keyword)
        treeControl.AssignKeyword(tKeyword)
    End Sub

    Friend Sub SetImages(ByVal tImages As SortedList)
        treeControl.SetImages(tImages)
    End Sub
    Friend Sub ClearSelection()
        TreeControl.ClearSelection()
    End Sub

    ''' <summary>
    ''' Creates a top-level item. A blank name (cancelled input) returns before anything is written.
    ''' A collection category uses the name as its full path with parent 0. An IPTC category goes
    ''' under "IPTC", so "Sports" becomes "IPTC\Sports". A keyword gets parent "0".
    ''' </summary>
    Private Sub btnAddFolder_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnAddFolder.ItemClick
        Dim n As String = "New Node"
        Try

            If mType = "Collections" Then
                Dim newname As String
                newname = dpUtil.Utility.InputBox("Enter the name for the new category: ", "New Category Name", "NewCat", True)
                If newname = "" Then Return
                Dim NewCat As imageDB.Category = DPDB.CreateCategory(newname, newname, 0, False)
            ElseIf mType = "IPTC Categories" Then
                Dim newname As String
                newname = dpUtil.Utility.InputBox("Enter the name for the new category: ", "New Category Name", "NewCat", True)
                If newname = "" Then Return
                Dim NewCat As imageDB.Category = DPDB.CreateCategory(newname, "IPTC\" & newname, "IPTC", False)
            Else
                Dim newname As String
                newname = dpUtil.Utility.InputBox("Enter the name for the new keyword: ", "New Keyword Name", "NewKeyword", True)
                If newname = "" Then Return
                DPDB.CreateKeyword(newname, "0", True)
            End If
          
            ' Reload so the newly created record appears as a node.
            TreeControl.ReLoad()
        Catch ex As Exception
            DP.dpEx(ex, "Problem creating new keyword group", True)
        End Try
    End Sub

    ''' <summary>
    ''' Creates a child of the focused node and then focuses the new node. The outer Try wraps the
    ''' whole handler, and the inner Try covers the database work.
    ''' </summary>
    Private Sub btnAddNode_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnAddNode.ItemClick
        Try
            Dim newFullNodeName As String
            Dim n As String = "New Node"
            Dim NewItem As Object
            Try
                Select Case mType
                    Case "Collections", "IPTC Categories"
                        ' Focus is checked before the input box, so the user is not asked for a
                        ' name that cannot be used.
                        If TreeControl.GetFocusedNode Is Nothing Then
                            XtraMessageBox.Show("Please chose a category for which you want to create a sub-category.", "Category", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub
                        End If
                        Dim newname As String
                        newname = utility.InputBox("Enter the name for the new category: ", "New Category Name", "NewCat", True)
                        If newname = "" Then Return
                        ' Focus is checked again after the input box, before GetFocusedItem is
                        ' used as the parent.
                        If TreeControl.GetFocusedNode IsNot Nothing Then
                            Dim Tag As imageDB.Category = TreeControl.GetFocusedItem()
                            ' The full path is the parent's path plus the new name:
                            ' "Events\Sports" and "Tennis" give "Events\Sports\Tennis". The
                            ' parent's FullPath is passed as the parent key.
                            Dim FullName As String = Tag.FullPath & "\" & newname
                            NewItem = DPDB.CreateCategory(newname, FullName, Tag.FullPath, False)
                        Else
                            XtraMessageBox.Show("Please chose a category for which you want to create a sub-category.", "Category", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub
                        End If
                        If NewItem IsNot Nothing Then
                            ' For categories, the key later used to find the node is the FullPath.
                            newFullNodeName = CType(NewItem, imageDB.Category).FullPath
                        End If
                    Case "Keywords"
                        Dim newname As String
                        newname = utility.InputBox("Enter the name for the new keyword: ", "New Keyword Name", "NewKey", True)
                        If newname = "" Then Return

                        ' Looks for an existing keyword whose KeywordName equals the name exactly.
                        ' If one is found, nothing is created and NewItem stays Nothing, so the
                        ' tree only reloads and focus does not move.
                        Dim testkey As imageDB.Keyword = DPDB.dbSession.FindObject(GetType(imageDB.Keyword), New DevExpress.Data.Filtering.BinaryOperator("KeywordName", newname, DevExpress.Data.Filtering.BinaryOperatorType.Equal))
                        If testkey IsNot Nothing Then 'This keyword exists
                        Else
                            Dim Parent As String
                            If TreeControl.GetFocusedNode IsNot Nothing Then
                                ' The parent is identified by the focused keyword's name, not by
                                ' an ID.
                                Dim Tag As imageDB.Keyword = TreeControl.GetFocusedItem()
                                Parent = Tag.KeywordName
                            Else
                                ' With no focused node the keyword becomes top-level, using the
                                ' same "0" parent as btnAddFolder.
                                Parent = "0"
                            End If
                            NewItem = DPDB.CreateKeyword(newname, Parent, True)
                        End If
                        If NewItem IsNot Nothing Then
                            ' For keywords, the name itself is the key passed to FindNodeByKeyID.
                            newFullNodeName = CType(NewItem, imageDB.Keyword).KeywordName
                        End If
                End Select

                ' The reload must come before the search so that the new node already exists in
                ' the tree.
                TreeControl.ReLoad()

                'Select the node that we just added

                If NewItem IsNot Nothing Then
                    Dim tnode As DevExpress.XtraTreeList.Nodes.TreeListNode
                    tnode = treeControl.FindNodeByKeyID(newFullNodeName)
                    If tnode IsNot Nothing Then
                        treeControl.SetFocusedNode(tnode)
                    End If
                End If
            Catch ex As Exception
                DP.dpEx(ex, "Problem creating new category", True)
            End Try
        Catch ex As Exception
            DP.dpEx(ex, "Error getting context to create new category", True)
        End Try
    End Sub


    ''' <summary>
    ''' Deletes the focused record if it is a leaf, then refreshes the tree and moves focus to the
    ''' former parent.
    ''' </summary>
    Private Sub btnDelete_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnDelete.ItemClick
        Dim pNode As DevExpress.XtraTreeList.Nodes.TreeListNode
        Try
            Try
                If Not treeControl.GetFocusedNode Is Nothing Then
                    If Not treeControl.GetFocusedNode.ParentNode Is Nothing Then
                        ' The parent is captured before deletion, because the focused node
                        ' disappears with the refresh.
                        pNode = treeControl.GetFocusedNode.ParentNode  'prepare to set focus to the parent after deletion
                    End If
                    Cursor.Current = Cursors.WaitCursor
                    Select Case mType
                        Case "Collections", "IPTC Categories"
                            ' Only leaf nodes can be deleted, so a category with children is
                            ' refused.
                            If treeControl.FocusedNode.HasChildren Then
                                XtraMessageBox.Show("You can't delete a category which contains sub-Categories. Please delete them first")
                                Exit Sub
                            End If
                            Dim Cat As imageDB.Category
                            Cat = treeControl.GetFocusedItem()
                            ' Permanent categories are refused. A Nothing item skips both the
                            ' message and the delete.
                            If (Cat IsNot Nothing) AndAlso Cat.Permanent Then
                                XtraMessageBox.Show("You can't delete the category: " & Cat.CategoryName & " as it is required for DigitalPro to function properly.")
                                Exit Sub
                            Else
                                If Cat IsNot Nothing Then
                                    ' The delete runs under CategorySaveLock, so it cannot overlap
                                    ' other code that locks the same object.
                                    SyncLock CategorySaveLock
                                        Cat.Delete()
                                    End SyncLock
                                End If
                            End If

                        Case "Keywords"
                            If treeControl.FocusedNode.HasChildren Then
                                XtraMessageBox.Show("You can't delete a keyword group which contains keywords. Please delete them first")
                                Exit Sub
                            End If
                            Dim Kw As imageDB.Keyword = treeControl.GetFocusedItem()
                            If Kw IsNot Nothing Then
                                ' Keyword deletes are serialised on KEYWORDSAVELOCK in the same
                                ' way.
                                SyncLock KEYWORDSAVELOCK
                                    Kw.Delete()
                                End SyncLock
                            End If
                    End Select
                    ' True passes bTreeOnly to the tree's RefreshTree.
                    RefreshTree(True)
                    ' pNode stays Nothing when a root-level node was deleted, so focus is left to
                    ' the tree.
                    If pNode IsNot Nothing Then 'Try to reset the focus to the parent of the deleted item
                        treeControl.FocusedNode = pNode
                    End If
                Else
                    XtraMessageBox.Show("Please select a node to delete")
                End If
            Catch ex As Exception
                DP.dpEx(ex, "Failure deleting " + mType, False)
            End Try
        Finally
            ' Finally runs even after the Exit Sub calls inside the Try, so the wait cursor is
            ' always reset.
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Friend wrapper that does the same reload as the Refresh button.
    ''' </summary>
    Friend Sub reload()
        TreeControl.Reload()
    End Sub
    Private Sub btnRefresh_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnRefresh.ItemClick
        TreeControl.Reload()
    End Sub

    Private Sub cSmartTree_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Click
        XtraMessageBox.Show("click")
    End Sub

    Private Sub btnExpandAll_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnExpandAll.ItemClick
        treeControl.ExpandAll()
    End Sub

    Private Sub btnCollapseAll_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnCollapseAll.ItemClick
        treeControl.CollapseAll()
    End Sub

    ''' <summary>
    ''' Cancel passes Nothing to SetImages, so the tree receives no image list.
    ''' </summary>
    Private Sub btnCancel_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnCancel.ItemClick
        'Cancel our settings for this tree
        SetImages(Nothing)
    End Sub


    Private Sub btnApply_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnApply.ItemClick
        ' Inside the main form, Apply refreshes that form's selection. Inside a frmTree it closes
        ' the form only when IsDialog is set. For any other parent it does nothing.
        If Me.ParentForm Is resCode.fMain Then
            resCode.fMain.RefreshSelection()
        Else
            If TypeOf Me.ParentForm Is frmTree Then
                If DirectCast(Me.ParentForm, frmTree).IsDialog Then
                    Me.ParentForm.Close()
                End If
            End If
        End If
    End Sub

End Class
End Namespace
