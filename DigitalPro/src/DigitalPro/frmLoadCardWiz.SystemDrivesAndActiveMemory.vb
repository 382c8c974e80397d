' Adapts the drive picker and folder tree of the card-loading wizard, and handles the Active
' Memory buttons and the card-location page's Next button. As tree nodes are added, any node whose
' folder does not exist is deleted, and the My Computer entry is relabelled as the readers entry.
' The same relabelling is applied in the drive combo. Choosing that relabelled item then reloads
' the device folders. The Active Memory buttons read from or write to the first drive letter and
' report the outcome in a message box.
Imports DigitalPro.Background
Imports DigitalPro.Background.BackgroundLoadCard
Imports SkySoftware.FileViewControl
Imports SkySoftware.FavoritesControl
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports ActiproSoftware.Wizard

Namespace DigitalPro
Partial Friend Class frmLoadCardWiz
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Variables"

#Region "Active Mem Variables"

#End Region

#End Region

#Region "Support Controls"

#End Region

#Region "ShCombo Handlers"

    Private Sub DeviceFolders_NodeAdd(ByVal sender As Object, ByVal e As SkySoftware.FolderViewControl.FolderViewEventArgs) Handles DeviceFolders.NodeAdd
        Try
            Dim currentNode As SkySoftware.FolderViewControl.FOVTreeNode = e.Node
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Dim pathstr As String = e.Node.Path
            ' Nodes whose path is not an existing folder are removed, but the My Computer node is
            ' always kept. An empty path counts as valid, so nodes without a file-system path
            ' survive.
            If Not CheckPath(currentNode.Path) AndAlso currentNode.DisplayName <> MY_COMPUTER_TEXT Then
                'Remove expansion nodes that should not be displayed
                e.Node.Delete()
            ElseIf currentNode.Text = MY_COMPUTER_TEXT Then
                'Make My Computer text show Readers And Removable
                currentNode.Text = READERS_TEXT
                ' The renamed root node gets no checkbox, so only real folders beneath it can be
                ' checked.
                currentNode.ShowCheckBox = False
            End If
        Catch ex As Exception
            dpEx(ex, "Failed to filter expansion node from tree", False)
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Returns True for an empty path or an existing directory, and False for a missing one. If the
    ''' check throws, the error goes to dpEx and the function falls through to the Boolean default,
    ''' False, so the caller deletes the node.
    ''' </summary>
    Private Function CheckPath(ByVal itemPath As String) As Boolean
        'checks whether folder exists
        Static FileObject As Scripting.FileSystemObject = New Scripting.FileSystemObjectClass
        If itemPath = "" Then
            Return True
        End If
        Try
            If Not IO.Directory.Exists(itemPath) Then
                Return False
            End If
            Return True
        Catch ex As Exception
            dpEx(ex, "Failed to check path: " & itemPath, False)
        End Try
    End Function

    Private Sub SystemDrives_ItemAdded(ByVal Sender As Object, ByVal e As SkySoftware.ShComboBoxControl.ItemAddedEventArgs) Handles SystemDrives.ItemAdded
        Try
            Dim currentComboBoxItem As SkySoftware.ShComboBoxControl.ComboBoxItem = e.ComboBoxItem
            ' Renaming here is what lets ItemSelected find the readers entry, because it matches
            ' on READERS_TEXT rather than MY_COMPUTER_TEXT.
            If currentComboBoxItem.Text = MY_COMPUTER_TEXT Then
                currentComboBoxItem.Text = READERS_TEXT
            End If
        Catch ex As Exception
            dpEx(ex, "Failed to validate add item to drive list", False)
        End Try
    End Sub

    Private Sub SystemDrives_ItemSelected(ByVal Sender As Object, ByVal e As System.EventArgs) Handles SystemDrives.ItemSelected
        Try
            Dim currentComboBoxItem As SkySoftware.ShComboBoxControl.ComboBoxItem = SystemDrives.SelectedItem
            ' Only the readers entry triggers a reload of the device folders; choosing any other
            ' drive does nothing here. A missing selection throws and is handled by the catch.
            If currentComboBoxItem.Text = READERS_TEXT Then
                SetDeviceFolders(True)
            End If
        Catch ex As Exception
            dpEx(ex, "Failed to Select Readers In drive list", False)
        End Try
    End Sub

#End Region

#Region "Active Memory Handlers"

    Private Sub btnUseActiveMemory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUseActiveMemory.Click
        Dim strResults As String = ""
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            strResults = ReadActiveMemory(DriveLetterFirst())
            If strResults = "" Then
                MsgBox("Either the card you have selected does not support Active Memory, or you have not set any Copyright or Credit information on it.")
            Else
                ' The cursor is reset before the modal message box so it does not stay busy while
                ' the box waits; Finally resets it again on every path.
                System.Windows.Forms.Cursor.Current = Cursors.Default
                MsgBox("We've successfully read your information from your Active Memory Card, including: " & strResults)
            End If
        Catch ex As Exception
            dpEx(ex, "Error reading active memory", False)
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try

    End Sub

    Private Sub btnSetActiveMemory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetActiveMemory.Click
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            ' A False return is reported as the card not supporting Active Memory. Exceptions go
            ' to dpEx instead of showing this message.
            If Not WriteActiveMemory(DriveLetterFirst()) Then
                MsgBox("The card you have selected does not support Active Memory.")
            Else
                System.Windows.Forms.Cursor.Current = Cursors.Default
                DevExpress.XtraEditors.XtraMessageBox.Show("You've successfully written your copyright, credit & caption information to your Lexar Active Memory card. You can use that information any time by selecting 'Use Active Memory'.")
            End If
        Catch ex As Exception
            dpEx(ex, "Error writing active memory", False)
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try

    End Sub

#End Region

    Private Sub pgCardLocation_NextButtonClick(ByVal sender As Object, ByVal e As ActiproSoftware.Wizard.WizardPageCancelEventArgs) Handles pgCardLocation.NextButtonClick
        Try
            Dim strDrive As String
            ' GetPathRoot turns a selection such as "E:\Photos" into "E:\". If nothing is
            ' selected, the access throws and the catch handles it.
            strDrive = IO.Path.GetPathRoot(SystemDrives.SelectedItem.Path).TrimStart("/"c)
            ' Only the drive letter is stored, e.g. root "E:\" is saved as "E". A path with no
            ' root, or the root "/" that has no letter, gives an empty string, so Substring throws,
            ' the catch logs it and the saved default stays unchanged.
            SaveSetting(SPLicense.RegName, "Defaults", "load_card_drive", strDrive.Substring(0, 1))
        Catch ex As Exception
            dpEx(ex, "Failed to save default load card drive", False)
        End Try
    End Sub

    ''' <summary>
    ''' Callback signature for card-loading progress, carrying a status message, a percentage and
    ''' the loading statistics.
    ''' </summary>
    Friend Delegate Sub LoadCardCallbackDelegate(ByVal statusMessage As String, ByVal iPercent As Integer, ByVal sStats As Background.BackgroundLoadCard.LoadingStats)
    Private Delegate Sub SetProgressDelegate(ByVal sText As String, ByVal iPercent As Integer, ByVal Count As Integer)

End Class
End Namespace
