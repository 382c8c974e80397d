Namespace DigitalPro
Partial Class ctlFileCabinet
    Inherits DevExpress.XtraEditors.XtraUserControl

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents barManager As DevExpress.XtraBars.BarManager
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barView As DevExpress.XtraBars.Bar
    Friend WithEvents btnShowDrives As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnShowFC As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnCustomize As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnShowDesktop As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents BarImageList As System.Windows.Forms.ImageList
    Friend WithEvents tipController As DevExpress.Utils.ToolTipController
    Friend WithEvents btnHistoryList As DevExpress.XtraBars.BarListItem
    Friend WithEvents btnShowFavorites As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents subFavoritesMenu As DevExpress.XtraBars.BarSubItem
    Friend WithEvents barStatus As DevExpress.XtraBars.Bar
    Friend WithEvents folderTree As SkySoftware.FolderViewControl.FolderView
    Friend WithEvents btnRefresh As DevExpress.XtraBars.BarLargeButtonItem

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ctlFileCabinet))
        Dim superToolTip1 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip
        Dim toolTipTitleItem1 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem
        Dim toolTipItem1 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem
        Me.barManager = New DevExpress.XtraBars.BarManager(Me.components)
        Me.barView = New DevExpress.XtraBars.Bar
        Me.btnShowDesktop = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnShowDrives = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnShowFC = New DevExpress.XtraBars.BarLargeButtonItem
        Me.subFavoritesMenu = New DevExpress.XtraBars.BarSubItem
        Me.btnShowFavorites = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnCustomize = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnHistoryList = New DevExpress.XtraBars.BarListItem
        Me.btnRefresh = New DevExpress.XtraBars.BarLargeButtonItem
        Me.barStatus = New DevExpress.XtraBars.Bar
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl
        Me.BarImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.tipController = New DevExpress.Utils.ToolTipController(Me.components)
        Me.folderTree = New SkySoftware.FolderViewControl.FolderView
        CType(Me.barManager, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'barManager
        '
        Me.barManager.AllowCustomization = False
        Me.barManager.Bars.AddRange(New DevExpress.XtraBars.Bar() {Me.barView, Me.barStatus})
        Me.barManager.Categories.AddRange(New DevExpress.XtraBars.BarManagerCategory() {New DevExpress.XtraBars.BarManagerCategory("Views", New System.Guid("3c19247e-d05d-467f-be9a-660a5c61ab8a")), New DevExpress.XtraBars.BarManagerCategory("Favorites", New System.Guid("fa61c8b9-47cc-40cd-be12-4239723ff668"))})
        Me.barManager.DockControls.Add(Me.barDockControlTop)
        Me.barManager.DockControls.Add(Me.barDockControlBottom)
        Me.barManager.DockControls.Add(Me.barDockControlLeft)
        Me.barManager.DockControls.Add(Me.barDockControlRight)
        Me.barManager.Form = Me
        Me.barManager.Images = Me.BarImageList
        Me.barManager.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.btnShowDesktop, Me.btnShowDrives, Me.btnShowFC, Me.btnCustomize, Me.btnHistoryList, Me.btnShowFavorites, Me.subFavoritesMenu, Me.btnRefresh})
        Me.barManager.LargeImages = Me.BarImageList
        Me.barManager.MaxItemId = 15
        Me.barManager.StatusBar = Me.barStatus
        Me.barManager.ToolTipController = Me.tipController
        '
        'barView
        '
        Me.barView.BarName = "barFileCabinet"
        Me.barView.DockCol = 0
        Me.barView.DockRow = 0
        Me.barView.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.barView.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnShowDesktop), New DevExpress.XtraBars.LinkPersistInfo(Me.btnShowDrives), New DevExpress.XtraBars.LinkPersistInfo(Me.btnShowFC), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.subFavoritesMenu, "", True, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.btnHistoryList, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(Me.btnRefresh)})
        Me.barView.OptionsBar.AllowQuickCustomization = False
        Me.barView.OptionsBar.DisableClose = True
        Me.barView.OptionsBar.DisableCustomization = True
        Me.barView.OptionsBar.DrawDragBorder = False
        Me.barView.OptionsBar.UseWholeRow = True
        Me.barView.Text = "View Options"
        '
        'btnShowDesktop
        '
        Me.btnShowDesktop.Caption = "Desktop"
        Me.btnShowDesktop.Description = "Show entire Desktop in Tree"
        Me.btnShowDesktop.Hint = "Show entire Desktop in Tree"
        Me.btnShowDesktop.Id = 3
        Me.btnShowDesktop.LargeImageIndex = 0
        Me.btnShowDesktop.Name = "btnShowDesktop"
        Me.btnShowDesktop.ShowCaptionOnBar = False
        '
        'btnShowDrives
        '
        Me.btnShowDrives.Caption = "Drives"
        Me.btnShowDrives.Hint = "Show all drives in Tree"
        Me.btnShowDrives.Id = 4
        Me.btnShowDrives.LargeImageIndex = 1
        Me.btnShowDrives.Name = "btnShowDrives"
        Me.btnShowDrives.ShowCaptionOnBar = False
        '
        'btnShowFC
        '
        Me.btnShowFC.Caption = "Cabinet"
        Me.btnShowFC.Hint = "Show only your File Cabinet Folders in Tree"
        Me.btnShowFC.Id = 5
        Me.btnShowFC.LargeImageIndex = 2
        Me.btnShowFC.Name = "btnShowFC"
        Me.btnShowFC.ShowCaptionOnBar = False
        '
        'subFavoritesMenu
        '
        Me.subFavoritesMenu.CategoryGuid = New System.Guid("fa61c8b9-47cc-40cd-be12-4239723ff668")
        Me.subFavoritesMenu.Glyph = CType(resources.GetObject("subFavoritesMenu.Glyph"), System.Drawing.Image)
        Me.subFavoritesMenu.Hint = "Show or Configure Favorite Locations"
        Me.subFavoritesMenu.Id = 13
        Me.subFavoritesMenu.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnShowFavorites), New DevExpress.XtraBars.LinkPersistInfo(Me.btnCustomize)})
        Me.subFavoritesMenu.Name = "subFavoritesMenu"
        '
        'btnShowFavorites
        '
        Me.btnShowFavorites.Caption = "Show Favorites"
        Me.btnShowFavorites.CategoryGuid = New System.Guid("fa61c8b9-47cc-40cd-be12-4239723ff668")
        Me.btnShowFavorites.Glyph = CType(resources.GetObject("btnShowFavorites.Glyph"), System.Drawing.Image)
        Me.btnShowFavorites.Hint = "Show Favorite Folders"
        Me.btnShowFavorites.Id = 12
        Me.btnShowFavorites.Name = "btnShowFavorites"
        Me.btnShowFavorites.ShowCaptionOnBar = False
        '
        'btnCustomize
        '
        Me.btnCustomize.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        Me.btnCustomize.Caption = "Customize..."
        Me.btnCustomize.CategoryGuid = New System.Guid("fa61c8b9-47cc-40cd-be12-4239723ff668")
        Me.btnCustomize.Glyph = CType(resources.GetObject("btnCustomize.Glyph"), System.Drawing.Image)
        Me.btnCustomize.Hint = "Customize which Drives and Folders to show in tree"
        Me.btnCustomize.Id = 6
        Me.btnCustomize.LargeImageIndex = 3
        Me.btnCustomize.Name = "btnCustomize"
        Me.btnCustomize.ShowCaptionOnBar = False
        '
        'btnHistoryList
        '
        Me.btnHistoryList.Glyph = CType(resources.GetObject("btnHistoryList.Glyph"), System.Drawing.Image)
        Me.btnHistoryList.Id = 11
        Me.btnHistoryList.ImageIndex = 5
        Me.btnHistoryList.Name = "btnHistoryList"
        '
        'btnRefresh
        '
        Me.btnRefresh.Caption = "Refresh"
        Me.btnRefresh.Description = "Refresh Folder Tree"
        Me.btnRefresh.Hint = "Refresh Folder Tree to show new Sub-Folders"
        Me.btnRefresh.Id = 14
        Me.btnRefresh.ImageIndex = 7
        Me.btnRefresh.Name = "btnRefresh"
        superToolTip1.FixedTooltipWidth = False
        toolTipTitleItem1.Text = "Refresh Button Tip"
        toolTipItem1.LeftIndent = 6
        toolTipItem1.Text = "Refresh Folder Tree to show new Sub-Folders"
        superToolTip1.Items.Add(toolTipTitleItem1)
        superToolTip1.Items.Add(toolTipItem1)
        Me.btnRefresh.SuperTip = superToolTip1
        '
        'barStatus
        '
        Me.barStatus.BarName = "Custom 2"
        Me.barStatus.CanDockStyle = DevExpress.XtraBars.BarCanDockStyle.Bottom
        Me.barStatus.DockCol = 0
        Me.barStatus.DockRow = 0
        Me.barStatus.DockStyle = DevExpress.XtraBars.BarDockStyle.Bottom
        Me.barStatus.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnCustomize)})
        Me.barStatus.OptionsBar.AllowQuickCustomization = False
        Me.barStatus.OptionsBar.DrawDragBorder = False
        Me.barStatus.OptionsBar.UseWholeRow = True
        Me.barStatus.Text = "Customize"
        '
        'barDockControlTop
        '
        Me.tipController.SetSuperTip(Me.barDockControlTop, Nothing)
        '
        'barDockControlBottom
        '
        Me.tipController.SetSuperTip(Me.barDockControlBottom, Nothing)
        '
        'barDockControlLeft
        '
        Me.tipController.SetSuperTip(Me.barDockControlLeft, Nothing)
        '
        'barDockControlRight
        '
        Me.tipController.SetSuperTip(Me.barDockControlRight, Nothing)
        '
        'BarImageList
        '
        Me.BarImageList.ImageSize = New System.Drawing.Size(16, 16)
        Me.BarImageList.ImageStream = CType(resources.GetObject("BarImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.BarImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'folderTree
        '
        Me.folderTree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.folderTree.Location = New System.Drawing.Point(0, 30)
        Me.folderTree.Name = "folderTree"
        Me.folderTree.Size = New System.Drawing.Size(304, 132)
        Me.tipController.SetSuperTip(Me.folderTree, Nothing)
        Me.folderTree.TabIndex = 4
        Me.folderTree.Text = "Folder View"
        '
        'ctlFileCabinet
        '
        Me.Controls.Add(Me.folderTree)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.Name = "ctlFileCabinet"
        Me.Size = New System.Drawing.Size(304, 192)
        Me.tipController.SetSuperTip(Me, Nothing)
        CType(Me.barManager, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
