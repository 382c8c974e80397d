Option Strict Off
Option Explicit On 

Imports System.Data.SqlClient
Imports System.ComponentModel
Imports Atalasoft.Imaging
Imports Atalasoft.Imaging.ImageProcessing
Imports Atalasoft.Imaging.WinControls
Imports Atalasoft.Imaging.ImageProcessing.Document
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraBars
Imports DevExpress.XtraNavBar
Imports DevExpress.XtraTab
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.Utils
Imports DevExpress.Utils.Menu
Imports SkySoftware
Imports SkySoftware.ShellObjects
Imports SkySoftware.FileView
Imports Microsoft.Win32

Namespace DigitalPro
Partial Friend Class frmMain
    Inherits DevExpress.XtraEditors.XtraForm

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart5()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
        '
        'dockImageInfo
        '
        Me.dockImageInfo.Size = New System.Drawing.Size(241, 206)
        Me.dockImageInfo.TabText = "Info"
        Me.dockImageInfo.Text = "Image Info Window"
        '
        'DockPanel7_Container
        '
        Me.DockPanel7_Container.Controls.Add(Me.CtlImageProperties1)
        Me.DockPanel7_Container.Location = New System.Drawing.Point(0, 0)
        Me.DockPanel7_Container.Name = "DockPanel7_Container"
        Me.DockPanel7_Container.Size = New System.Drawing.Size(241, 206)
        Me.tipConfroller.SetSuperTip(Me.DockPanel7_Container, Nothing)
        Me.DockPanel7_Container.TabIndex = 0
        '
        'CtlImageProperties1
        '
        Me.CtlImageProperties1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CtlImageProperties1.Location = New System.Drawing.Point(0, 0)
        Me.CtlImageProperties1.Name = "CtlImageProperties1"
        Me.CtlImageProperties1.Size = New System.Drawing.Size(241, 206)
        Me.tipConfroller.SetSuperTip(Me.CtlImageProperties1, Nothing)
        Me.CtlImageProperties1.TabIndex = 0
        '
        'dockCollections2
        '
        Me.dockCollections2.Controls.Add(Me.DockPanel5_Container)
        Me.dockCollections2.Dock = DevExpress.XtraBars.Docking.DockingStyle.Fill
        Me.dockCollections2.FloatVertical = True
        Me.dockCollections2.ID = New System.Guid("3c9c7a10-47b1-4651-adfb-2f8b9d21820a")
        Me.dockCollections2.Location = New System.Drawing.Point(3, 25)
        Me.dockCollections2.Name = "dockCollections2"
        Me.dockCollections2.Size = New System.Drawing.Size(241, 206)
        Me.dockCollections2.Text = "Collections & Categories"
        '
        'DockPanel5_Container
        '
        Me.DockPanel5_Container.Controls.Add(Me.treeCategories)
        Me.DockPanel5_Container.Location = New System.Drawing.Point(0, 0)
        Me.DockPanel5_Container.Name = "DockPanel5_Container"
        Me.DockPanel5_Container.Size = New System.Drawing.Size(241, 206)
        Me.tipConfroller.SetSuperTip(Me.DockPanel5_Container, Nothing)
        Me.DockPanel5_Container.TabIndex = 0
        '
        'treeCategories
        '
        Me.treeCategories.Dock = System.Windows.Forms.DockStyle.Fill
        Me.treeCategories.Location = New System.Drawing.Point(0, 0)
        Me.treeCategories.Name = "treeCategories"
        Me.treeCategories.Size = New System.Drawing.Size(241, 206)
        Me.tipConfroller.SetSuperTip(Me.treeCategories, Nothing)
        Me.treeCategories.TabIndex = 1
        '
        'btnOpen
        '
        Me.btnOpen.Caption = "&Open..."
        Me.btnOpen.CategoryGuid = New System.Guid("0fc250d9-b4d2-4082-96a5-acaf9723b213")
        Me.btnOpen.Id = 4
        Me.btnOpen.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys))
        Me.btnOpen.Name = "btnOpen"
        '
        'Sep1
        '
        Me.Sep1.Caption = "-"
        Me.Sep1.CategoryGuid = New System.Guid("0fc250d9-b4d2-4082-96a5-acaf9723b213")
        Me.Sep1.Id = 146
        Me.Sep1.Name = "Sep1"
        '
        'Sep2
        '
        Me.Sep2.Caption = "-"
        Me.Sep2.CategoryGuid = New System.Guid("0fc250d9-b4d2-4082-96a5-acaf9723b213")
        Me.Sep2.Id = 147
        Me.Sep2.Name = "Sep2"
        '
        'btnShowMarked
        '
        Me.btnShowMarked.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnShowMarked.Caption = "Priority"
        Me.btnShowMarked.CategoryGuid = New System.Guid("856f2304-ee38-464e-9310-ef75e254bade")
        Me.btnShowMarked.Glyph = CType(resources.GetObject("btnShowMarked.Glyph"), System.Drawing.Image)
        Me.btnShowMarked.Hint = "Show only prioritized images"
        Me.btnShowMarked.Id = 33
        Me.btnShowMarked.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.T), System.Windows.Forms.Keys))
        Me.btnShowMarked.Name = "btnShowMarked"
        '
        'subLightTableStyle
        '
        Me.subLightTableStyle.Caption = "Light Table Style"
        Me.subLightTableStyle.CategoryGuid = New System.Guid("e8d13d66-449c-419a-94aa-9b986e2d0eec")
        Me.subLightTableStyle.Id = 41
        Me.subLightTableStyle.Name = "subLightTableStyle"
        '
        'subLightTableLook
        '
        Me.subLightTableLook.Caption = "Light Table Look"
        Me.subLightTableLook.CategoryGuid = New System.Guid("e8d13d66-449c-419a-94aa-9b986e2d0eec")
        Me.subLightTableLook.Id = 60
        Me.subLightTableLook.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnLightTableLookPlain), New DevExpress.XtraBars.LinkPersistInfo(Me.btnLightTableLook3D), New DevExpress.XtraBars.LinkPersistInfo(Me.btnLightTableLookSlides)})
        Me.subLightTableLook.Name = "subLightTableLook"
        '
        'btnLightTableLookPlain
        '
        Me.btnLightTableLookPlain.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnLightTableLookPlain.Caption = "Plain"
        Me.btnLightTableLookPlain.CategoryGuid = New System.Guid("ae7fba17-03b7-4098-8c23-6701bc2154b2")
        Me.btnLightTableLookPlain.GroupIndex = 7
        Me.btnLightTableLookPlain.Id = 61
        Me.btnLightTableLookPlain.Name = "btnLightTableLookPlain"
        Me.btnLightTableLookPlain.Tag = 0
        '
        'btnLightTableLook3D
        '
        Me.btnLightTableLook3D.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnLightTableLook3D.Caption = "3-d "
        Me.btnLightTableLook3D.CategoryGuid = New System.Guid("ae7fba17-03b7-4098-8c23-6701bc2154b2")
        Me.btnLightTableLook3D.Down = True
        Me.btnLightTableLook3D.GroupIndex = 7
        Me.btnLightTableLook3D.Id = 62
        Me.btnLightTableLook3D.Name = "btnLightTableLook3D"
        Me.btnLightTableLook3D.Tag = 1
        '
        'btnLightTableLookSlides
        '
        Me.btnLightTableLookSlides.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnLightTableLookSlides.Caption = "Slides"
        Me.btnLightTableLookSlides.CategoryGuid = New System.Guid("ae7fba17-03b7-4098-8c23-6701bc2154b2")
        Me.btnLightTableLookSlides.GroupIndex = 7
        Me.btnLightTableLookSlides.Id = 63
        Me.btnLightTableLookSlides.Name = "btnLightTableLookSlides"
        Me.btnLightTableLookSlides.Tag = 2
        '
        'btnImageRotateLeft
        '
        Me.btnImageRotateLeft.Caption = "Counter-Clockwise (Left)"
        Me.btnImageRotateLeft.CategoryGuid = New System.Guid("1785062e-9878-4133-ad40-2c8cfc1ea8b2")
        Me.btnImageRotateLeft.Id = 81
        Me.btnImageRotateLeft.ImageIndex = 23
        Me.btnImageRotateLeft.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys))
        Me.btnImageRotateLeft.Name = "btnImageRotateLeft"
        Me.btnImageRotateLeft.Tag = 90
        '
        'btnImageRotateRight
        '
        Me.btnImageRotateRight.Caption = "Clockwise (Right)"
        Me.btnImageRotateRight.CategoryGuid = New System.Guid("1785062e-9878-4133-ad40-2c8cfc1ea8b2")
        Me.btnImageRotateRight.Hint = "Rotates image Clock-wise"
        Me.btnImageRotateRight.Id = 82
        Me.btnImageRotateRight.ImageIndex = 20
        Me.btnImageRotateRight.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys))
        Me.btnImageRotateRight.Name = "btnImageRotateRight"
        Me.btnImageRotateRight.Tag = -90
        '
        'btnImagePropertiesEXIF
        '
        Me.btnImagePropertiesEXIF.Caption = "Shooting data (EXIF) ..."
        Me.btnImagePropertiesEXIF.CategoryGuid = New System.Guid("235be1df-41b4-4e57-a50e-562c51a91eaf")
        Me.btnImagePropertiesEXIF.Glyph = CType(resources.GetObject("btnImagePropertiesEXIF.Glyph"), System.Drawing.Image)
        Me.btnImagePropertiesEXIF.Id = 90
        Me.btnImagePropertiesEXIF.ImageIndex = 3
        Me.btnImagePropertiesEXIF.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.F4)
        Me.btnImagePropertiesEXIF.Name = "btnImagePropertiesEXIF"
        Me.btnImagePropertiesEXIF.Tag = 0
        '
        'btnImagePropertiesIPTC
        '
        Me.btnImagePropertiesIPTC.Caption = "Captioning Editor (IPTC)..."
        Me.btnImagePropertiesIPTC.CategoryGuid = New System.Guid("235be1df-41b4-4e57-a50e-562c51a91eaf")
        Me.btnImagePropertiesIPTC.Id = 91
        Me.btnImagePropertiesIPTC.ImageIndex = 2
        Me.btnImagePropertiesIPTC.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.F4), System.Windows.Forms.Keys))
        Me.btnImagePropertiesIPTC.Name = "btnImagePropertiesIPTC"
        Me.btnImagePropertiesIPTC.Tag = 1
        '
        'btnImagePropertiesBatch
        '
        Me.btnImagePropertiesBatch.Caption = "Batch Caption Images..."
        Me.btnImagePropertiesBatch.CategoryGuid = New System.Guid("235be1df-41b4-4e57-a50e-562c51a91eaf")
        Me.btnImagePropertiesBatch.Id = 92
        Me.btnImagePropertiesBatch.ImageIndex = 46
        Me.btnImagePropertiesBatch.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.B), System.Windows.Forms.Keys))
        Me.btnImagePropertiesBatch.Name = "btnImagePropertiesBatch"
        '
        'btnLexarMedia
        '
        Me.btnLexarMedia.Caption = "Lexar Media"
        Me.btnLexarMedia.CategoryGuid = New System.Guid("9a6ef3e5-e363-4d38-98f2-953e1f83f73e")
        Me.btnLexarMedia.Id = 115
        Me.btnLexarMedia.Name = "btnLexarMedia"
        Me.btnLexarMedia.Tag = "http://www.lexarmedia.com"
        '
        'btnHelpSearch
        '
        Me.btnHelpSearch.Caption = "Search for help on..."
        Me.btnHelpSearch.CategoryGuid = New System.Guid("7b94475c-a6ea-4b87-b630-7a5ecdd415f5")
        Me.btnHelpSearch.Glyph = CType(resources.GetObject("btnHelpSearch.Glyph"), System.Drawing.Image)
        Me.btnHelpSearch.Id = 261
        Me.btnHelpSearch.Name = "btnHelpSearch"
        '
        'Sep3
        '
        Me.Sep3.Caption = "-"
        Me.Sep3.CategoryGuid = New System.Guid("7b94475c-a6ea-4b87-b630-7a5ecdd415f5")
        Me.Sep3.Id = 148
        Me.Sep3.Name = "Sep3"
        '
        'btnCascade1
        '
        Me.btnCascade1.Caption = "Cascade"
        Me.btnCascade1.CategoryGuid = New System.Guid("9b2eb818-f330-4c4d-884c-91fcb4e3095b")
        Me.btnCascade1.Id = 255
        Me.btnCascade1.Name = "btnCascade1"
        Me.btnCascade1.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'btnTileHorizontal1
        '
        Me.btnTileHorizontal1.Caption = "Tile Horizontal"
        Me.btnTileHorizontal1.CategoryGuid = New System.Guid("9b2eb818-f330-4c4d-884c-91fcb4e3095b")
        Me.btnTileHorizontal1.Id = 256
        Me.btnTileHorizontal1.Name = "btnTileHorizontal1"
        Me.btnTileHorizontal1.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'btnTileVertical1
        '
        Me.btnTileVertical1.Caption = "Tile Vertical"
        Me.btnTileVertical1.CategoryGuid = New System.Guid("9b2eb818-f330-4c4d-884c-91fcb4e3095b")
        Me.btnTileVertical1.Id = 257
        Me.btnTileVertical1.Name = "btnTileVertical1"
        Me.btnTileVertical1.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'btnArrangeIcons1
        '
        Me.btnArrangeIcons1.Caption = "Arrange Icons"
        Me.btnArrangeIcons1.CategoryGuid = New System.Guid("9b2eb818-f330-4c4d-884c-91fcb4e3095b")
        Me.btnArrangeIcons1.Id = 258
        Me.btnArrangeIcons1.Name = "btnArrangeIcons1"
        Me.btnArrangeIcons1.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'cmdDeleteProject
        '
        Me.cmdDeleteProject.Caption = "Delete Project and Images"
        Me.cmdDeleteProject.CategoryGuid = New System.Guid("cbce281a-c89b-4681-bdfd-03e2224e41dc")
        Me.cmdDeleteProject.Id = 149
        Me.cmdDeleteProject.ImageIndex = 35
        Me.cmdDeleteProject.Name = "cmdDeleteProject"
        '
        'subProjectMenu
        '
        Me.subProjectMenu.Caption = "Project Menu"
        Me.subProjectMenu.CategoryGuid = New System.Guid("e8d13d66-449c-419a-94aa-9b986e2d0eec")
        Me.subProjectMenu.Id = 150
        Me.subProjectMenu.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.cmdDeleteProject)})
        Me.subProjectMenu.Name = "subProjectMenu"
        '
        'btnQuickFind
        '
        Me.btnQuickFind.Caption = "Find:"
        Me.btnQuickFind.CategoryGuid = New System.Guid("adba3d09-5f5d-4fc9-afd0-1c7b804e48b0")
        Me.btnQuickFind.Edit = Me.repBtnQuickFind
        Me.btnQuickFind.Id = 167
        Me.btnQuickFind.Name = "btnQuickFind"
        Me.btnQuickFind.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.Caption
        '
        'repBtnQuickFind
        '
        Me.repBtnQuickFind.AllowFocused = False
        Me.repBtnQuickFind.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Flat
        Me.repBtnQuickFind.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.repBtnQuickFind.Name = "repBtnQuickFind"
        '
        'btnGoto
        '
        Me.btnGoto.Caption = "Goto:"
        Me.btnGoto.CategoryGuid = New System.Guid("adba3d09-5f5d-4fc9-afd0-1c7b804e48b0")
        Me.btnGoto.Description = "Instantly navigate to any image in your current folder"
        Me.btnGoto.Edit = Me.RepositoryItemLookUpEdit1
        Me.btnGoto.Hint = "Navigate to a specific image on the Light Table"
        Me.btnGoto.Id = 168
        Me.btnGoto.Name = "btnGoto"
        Me.btnGoto.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'RepositoryItemLookUpEdit1
        '
        Me.RepositoryItemLookUpEdit1.AutoHeight = False
        Me.RepositoryItemLookUpEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemLookUpEdit1.Name = "RepositoryItemLookUpEdit1"
        '
        'btnDeleteLarge
        '
        Me.btnDeleteLarge.Caption = " Delete "
        Me.btnDeleteLarge.CategoryGuid = New System.Guid("a655456d-b214-4366-b304-9d1f2a319506")
        Me.btnDeleteLarge.Description = "Delete selected images to the Recycle Bin"
        Me.btnDeleteLarge.Glyph = CType(resources.GetObject("btnDeleteLarge.Glyph"), System.Drawing.Image)
        Me.btnDeleteLarge.Id = 176
        Me.btnDeleteLarge.Name = "btnDeleteLarge"
        Me.btnDeleteLarge.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'listWindowLayouts
        '
        Me.listWindowLayouts.Caption = "Window Layouts"
        Me.listWindowLayouts.CategoryGuid = New System.Guid("9b2eb818-f330-4c4d-884c-91fcb4e3095b")
        Me.listWindowLayouts.Id = 185
        Me.listWindowLayouts.Name = "listWindowLayouts"
        Me.listWindowLayouts.ShowNumbers = True
        Me.listWindowLayouts.Strings.AddRange(New Object() {"DigitalPro Classic Layout", "Power Editing Layout", "Jordan's Layout", "Taylor's Layout", "Two Monitor Example Layout"})
        '
        'btnBarPrevious
        '
        Me.btnBarPrevious.Caption = "Previous"
        Me.btnBarPrevious.CategoryGuid = New System.Guid("a655456d-b214-4366-b304-9d1f2a319506")
        Me.btnBarPrevious.Glyph = CType(resources.GetObject("btnBarPrevious.Glyph"), System.Drawing.Image)
        Me.btnBarPrevious.Id = 186
        Me.btnBarPrevious.Name = "btnBarPrevious"
        Me.btnBarPrevious.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'btnBarNext
        '
        Me.btnBarNext.Caption = "Next"
        Me.btnBarNext.CategoryGuid = New System.Guid("a655456d-b214-4366-b304-9d1f2a319506")
        Me.btnBarNext.Glyph = CType(resources.GetObject("btnBarNext.Glyph"), System.Drawing.Image)
        Me.btnBarNext.Id = 187
        Me.btnBarNext.Name = "btnBarNext"
        Me.btnBarNext.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'btnHelpVideos
        '
        Me.btnHelpVideos.Caption = "Online Training Videos"
        Me.btnHelpVideos.CategoryGuid = New System.Guid("7b94475c-a6ea-4b87-b630-7a5ecdd415f5")
        Me.btnHelpVideos.Id = 190
        Me.btnHelpVideos.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnVideosLayout), New DevExpress.XtraBars.LinkPersistInfo(Me.btnVideosOptions), New DevExpress.XtraBars.LinkPersistInfo(Me.btnVideosCardLoading), New DevExpress.XtraBars.LinkPersistInfo(Me.btnVideosViewingImages), New DevExpress.XtraBars.LinkPersistInfo(Me.btnVideosEditingImages), New DevExpress.XtraBars.LinkPersistInfo(Me.btnVideosImageFiling), New DevExpress.XtraBars.LinkPersistInfo(Me.btnVideosImageFinish), New DevExpress.XtraBars.LinkPersistInfo(Me.btnVideosPriorityTags), New DevExpress.XtraBars.LinkPersistInfo(Me.btnVideosPublish)})
        Me.btnHelpVideos.Name = "btnHelpVideos"
        '
        'btnVideosViewingImages
        '
        Me.btnVideosViewingImages.Caption = "Viewing Images..."
        Me.btnVideosViewingImages.CategoryGuid = New System.Guid("26edc70c-ecf4-459f-9782-04683b663e6f")
        Me.btnVideosViewingImages.Id = 194
        Me.btnVideosViewingImages.Name = "btnVideosViewingImages"
        '
        'btnVideosPriorityTags
        '
        Me.btnVideosPriorityTags.Caption = "Using Priority Tags..."
        Me.btnVideosPriorityTags.CategoryGuid = New System.Guid("26edc70c-ecf4-459f-9782-04683b663e6f")
        Me.btnVideosPriorityTags.Id = 198
        Me.btnVideosPriorityTags.Name = "btnVideosPriorityTags"
        '
        'mnuDBStats
        '
        Me.mnuDBStats.Caption = "Show Statistics"
        Me.mnuDBStats.CategoryGuid = New System.Guid("8c6b14c9-00eb-499a-bfc0-463e7c869dc0")
        Me.mnuDBStats.Id = 229
        Me.mnuDBStats.Name = "mnuDBStats"
        '
        'btnOpenWith
        '
        Me.btnOpenWith.Caption = "Edit With ..."
        Me.btnOpenWith.Id = 263
        Me.btnOpenWith.Name = "btnOpenWith"
        '
        'BarLargeButtonItem1
        '
        Me.BarLargeButtonItem1.Caption = "BarLargeButtonItem1"
        Me.BarLargeButtonItem1.Id = 293
        Me.BarLargeButtonItem1.Name = "BarLargeButtonItem1"
        '
        'RepositoryItemTextEdit2
        '
        Me.RepositoryItemTextEdit2.AutoHeight = False
        Me.RepositoryItemTextEdit2.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.RepositoryItemTextEdit2.Name = "RepositoryItemTextEdit2"
        '
        'RepositoryItemTextEdit3
        '
        Me.RepositoryItemTextEdit3.AutoHeight = False
        Me.RepositoryItemTextEdit3.Name = "RepositoryItemTextEdit3"
        '
        'RepositoryItemTextEdit4
        '
        Me.RepositoryItemTextEdit4.AutoHeight = False
        Me.RepositoryItemTextEdit4.Name = "RepositoryItemTextEdit4"
        '
        'RepositoryItemTextEdit5
        '
        Me.RepositoryItemTextEdit5.AutoHeight = False
        Me.RepositoryItemTextEdit5.Name = "RepositoryItemTextEdit5"
        '
        'repGotoImage
        '
        Me.repGotoImage.AllowFocused = False
        Me.repGotoImage.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Flat
        Me.repGotoImage.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.repGotoImage.Name = "repGotoImage"
        Me.repGotoImage.NullText = ""
        '
        'RepositoryItemButtonEdit1
        '
        Me.RepositoryItemButtonEdit1.AllowFocused = False
        Me.RepositoryItemButtonEdit1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Flat
        Me.RepositoryItemButtonEdit1.Name = "RepositoryItemButtonEdit1"
        '
        'RepositoryItemButtonEdit2
        '
        Me.RepositoryItemButtonEdit2.AllowFocused = False
        Me.RepositoryItemButtonEdit2.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Flat
        Me.RepositoryItemButtonEdit2.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.RepositoryItemButtonEdit2.Name = "RepositoryItemButtonEdit2"
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'ImageList2
        '
        Me.ImageList2.ImageSize = New System.Drawing.Size(32, 32)
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        '
        'popupProjectMenu
        '
        Me.popupProjectMenu.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.cmdDeleteProject)})
        Me.popupProjectMenu.Manager = Me.barMGR
        Me.popupProjectMenu.Name = "popupProjectMenu"
        '
        'subLosslessJPEGtransforms1
        '
        Me.subLosslessJPEGtransforms1.Caption = "Lossless JPEG transforms"
        Me.subLosslessJPEGtransforms1.Id = 219
        Me.subLosslessJPEGtransforms1.Name = "subLosslessJPEGtransforms1"
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(859, 334)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(87, 28)
        Me.btnHelp.TabIndex = 23
        Me.btnHelp.Text = "Invisible Help"
        Me.btnHelp.Visible = False
        '
        'lstGlyphs
        '
        Me.lstGlyphs.ImageSize = New System.Drawing.Size(16, 16)
        Me.lstGlyphs.ImageStream = CType(resources.GetObject("lstGlyphs.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.lstGlyphs.TransparentColor = System.Drawing.Color.Transparent
        '
        'helpProvider
        '
        Me.helpProvider.HelpNamespace = "help\DigitalPro4.chm"
        '
        'fsWatchImages
        '
        Me.fsWatchImages.EnableRaisingEvents = True
        Me.fsWatchImages.SynchronizingObject = Me
        '
        'imagesMisc
        '
        Me.imagesMisc.ImageSize = New System.Drawing.Size(64, 64)
        Me.imagesMisc.ImageStream = CType(resources.GetObject("imagesMisc.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        '
        'frmMain
        '
        Me.AllowDrop = True
        Me.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Appearance.Options.UseFont = True
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 19)
        Me.ClientSize = New System.Drawing.Size(1042, 768)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.dockLightTable)
        Me.Controls.Add(Me.dockFileCabinet)
        Me.Controls.Add(Me.dockImagePreview)
        Me.Controls.Add(Me.panelContainer1)
        Me.Controls.Add(Me.dockProjects)
        Me.Controls.Add(Me.BarDockControl3)
        Me.Controls.Add(Me.BarDockControl4)
        Me.Controls.Add(Me.BarDockControl2)
        Me.Controls.Add(Me.BarDockControl1)
        Me.HelpButton = True
        Me.helpProvider.SetHelpKeyword(Me, "Getting Started")
        Me.helpProvider.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.KeywordIndex)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(9, 55)
        Me.Menu = Me.menuMain
        Me.Name = "frmMain"
        Me.helpProvider.SetShowHelp(Me, True)
        Me.tipConfroller.SetSuperTip(Me, Nothing)
        Me.Text = "Digital_Pro"
        Me.dockProjects.ResumeLayout(False)
        Me.DockPanel3_Container.ResumeLayout(False)
        CType(Me.cProjects, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cProjects.ResumeLayout(False)
        Me.NavBarGroupControlContainer1.ResumeLayout(False)
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.popupImageMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.barMGR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.barDockingController.Controller, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dockManager, System.ComponentModel.ISupportInitialize).EndInit()
        Me.dockHistogram.ResumeLayout(False)
        Me.DockPanel8_Container.ResumeLayout(False)
        Me.dockSBS.ResumeLayout(False)
        Me.DockPanel9_Container.ResumeLayout(False)
        Me.dockLightTable.ResumeLayout(False)
        Me.DockPanel1_Container.ResumeLayout(False)
        Me.dockFileCabinet.ResumeLayout(False)
        Me.DockPanel2_Container.ResumeLayout(False)
        CType(Me.KeyTree, System.ComponentModel.ISupportInitialize).EndInit()
        Me.dockImagePreview.ResumeLayout(False)
        Me.DockPanel4_Container.ResumeLayout(False)
        Me.panelContainer1.ResumeLayout(False)
        Me.dockKeywords.ResumeLayout(False)
        Me.DockPanel6_Container.ResumeLayout(False)
        Me.dockImageInfo.ResumeLayout(False)
        Me.DockPanel7_Container.ResumeLayout(False)
        Me.dockCollections2.ResumeLayout(False)
        Me.DockPanel5_Container.ResumeLayout(False)
        CType(Me.repBtnQuickFind, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemLookUpEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.repGotoImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemButtonEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemButtonEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.popupProjectMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fsWatchImages, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imagesMisc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
