Imports SkySoftware.FolderViewControl

Namespace DigitalPro.dpUtil
''' <summary>
''' The file cabinet: the folder tree the photographer files images into. Location is the cabinet
''' folder, Multi whether the tree shows all drives or only the cabinet, and Root what the file
''' cabinet pane of the main window is rooted at.
''' </summary>
Friend Class FC

    ''' <summary>
    ''' Registry application name of the version before this one, read for its cabinet folder.
    ''' </summary>
    Private Const PREVIOUS_REG_NAME As String = "DigitalPro2"

    Private Shared m_Root As String = ""

    ''' <summary>
    ''' The file cabinet folder. Setting it stores it in the settings and the registry (Options,
    ''' file_cabinet_dir), where IniInit reads it at start-up.
    ''' </summary>
    Shared Property Location() As String
        Get
            Return DP.dpSettings_Renamed.sFileCabinetDir
        End Get
        Set(ByVal Value As String)
            If Value Is Nothing Then Value = ""
            DP.dpSettings_Renamed.sFileCabinetDir = Value
            SaveSetting(DP.SPLicense.RegName, "Options", "file_cabinet_dir", Value)
            DP.dpLog("File cabinet set to: ", Value, True)
        End Set
    End Property

    ''' <summary>
    ''' The cabinet folder the earlier DigitalPro version used, when it still exists and differs from
    ''' the current one; "" otherwise. The setup wizard offers it.
    ''' </summary>
    Shared ReadOnly Property LocationDP2() As String
        Get
            Try
                Dim sOld As String = GetSetting(PREVIOUS_REG_NAME, "Options", "file_cabinet_dir", "")
                If sOld = "" OrElse Not System.IO.Directory.Exists(sOld) Then Return ""
                If LCase(sOld) = LCase(Location) Then Return ""
                Return sOld
            Catch ex As Exception
                DP.dpEx(ex, "Reading the earlier file cabinet location", False)
                Return ""
            End Try
        End Get
    End Property

    ''' <summary>
    ''' "True" shows every drive in the file cabinet pane, "False" only the cabinet folder
    ''' ("Network" and "Desktop" pick those roots). Stored under Options, file_cabinet_multi_drives.
    ''' </summary>
    Shared Property Multi() As String
        Get
            Return DP.dpSettings_Renamed.sFileCabinetMulti
        End Get
        Set(ByVal Value As String)
            If Value Is Nothing Then Value = "True"
            DP.dpSettings_Renamed.sFileCabinetMulti = Value
            SaveSetting(DP.SPLicense.RegName, "Options", "file_cabinet_multi_drives", Value)
        End Set
    End Property

    ''' <summary>
    ''' What the file cabinet pane is rooted at: "Drives", "Network", "Desktop" or a folder path.
    ''' A folder that does not exist throws, so callers can fall back to "Drives".
    ''' </summary>
    Shared Property Root() As String
        Get
            Return m_Root
        End Get
        Set(ByVal Value As String)
            Dim tree As FolderView = CabinetTree()
            Select Case Value
                Case "Drives"
                    If Not tree Is Nothing Then tree.SetSpecialFolderAsRoot(SpecialFolders.sfDrives)
                Case "Desktop"
                    If Not tree Is Nothing Then tree.SetSpecialFolderAsRoot(SpecialFolders.sfDesktop)
                Case "Network"
                    ' There is no network neighbourhood here; the drives hold mounted shares.
                    If Not tree Is Nothing Then tree.SetSpecialFolderAsRoot(SpecialFolders.sfDrives)
                Case Else
                    If Value Is Nothing OrElse Not System.IO.Directory.Exists(Value) Then
                        Throw New System.IO.DirectoryNotFoundException("File cabinet folder not found: " & Value)
                    End If
                    If Not tree Is Nothing Then tree.RootFolder = Value
            End Select
            m_Root = Value
        End Set
    End Property

    ''' <summary>
    ''' Roots the file cabinet pane again from the settings and rereads it from the disk.
    ''' </summary>
    Shared Sub Refresh()
        Try
            Select Case Multi
                Case "True"
                    Root = "Drives"
                Case "Network", "Desktop"
                    Root = Multi
                Case Else
                    If System.IO.Directory.Exists(Location) Then Root = Location Else Root = "Drives"
            End Select
            Dim tree As FolderView = CabinetTree()
            If Not tree Is Nothing Then tree.RefreshView()
        Catch ex As Exception
            DP.dpEx(ex, "Refreshing the file cabinet", False)
        End Try
    End Sub

    ''' <summary>
    ''' Makes a new folder inside the folder selected in the file cabinet pane and selects it; with
    ''' bEditName the user types its name in the tree. Returns the new folder's path, or "" when
    ''' no folder is selected.
    ''' </summary>
    Shared Function CreateNewFolder(ByVal bEditName As Boolean) As String
        Dim tree As FolderView = CabinetTree()
        If tree Is Nothing OrElse tree.SelectedNode Is Nothing OrElse tree.SelectedNode.Path = "" Then
            DevExpress.XtraEditors.XtraMessageBox.Show("Please select the folder in the File Cabinet in which to create the new folder.", DP.SPLicense.AppName)
            Return ""
        End If
        Dim NewNode As FOVTreeNode = tree.CreateNewFolder(bEditName)
        If NewNode Is Nothing Then Return ""
        tree.SelectNode("", NewNode.Pidl, False)
        Return NewNode.Path
    End Function

    ''' <summary>
    ''' The folder tree of the main window's file cabinet pane, or Nothing before it exists.
    ''' </summary>
    Private Shared Function CabinetTree() As FolderView
        If resCode.fMain Is Nothing OrElse resCode.fMain.ctlFileImages Is Nothing Then Return Nothing
        Return resCode.fMain.ctlFileImages.folderTree
    End Function

End Class
End Namespace
