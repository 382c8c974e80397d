Namespace DigitalPro
Partial Friend Class frmMain
    Inherits DevExpress.XtraEditors.XtraForm

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
        Me.barMGR.Categories.AddRange(New DevExpress.XtraBars.BarManagerCategory() {New DevExpress.XtraBars.BarManagerCategory("Built-in Menus", New System.Guid("e8d13d66-449c-419a-94aa-9b986e2d0eec")), New DevExpress.XtraBars.BarManagerCategory("Image", New System.Guid("889556a6-c2fd-43d4-817f-eda0c84d8990")), New DevExpress.XtraBars.BarManagerCategory("File", New System.Guid("0fc250d9-b4d2-4082-96a5-acaf9723b213")), New DevExpress.XtraBars.BarManagerCategory("Priority", New System.Guid("ace5d83b-e4e0-4d79-8e76-8b1d8820386a")), New DevExpress.XtraBars.BarManagerCategory("Help", New System.Guid("7b94475c-a6ea-4b87-b630-7a5ecdd415f5")), New DevExpress.XtraBars.BarManagerCategory("Tools", New System.Guid("76b997a6-8b17-4bc1-b99c-24350473e9be")), New DevExpress.XtraBars.BarManagerCategory("View", New System.Guid("856f2304-ee38-464e-9310-ef75e254bade")), New DevExpress.XtraBars.BarManagerCategory("Edit", New System.Guid("adba3d09-5f5d-4fc9-afd0-1c7b804e48b0")), New DevExpress.XtraBars.BarManagerCategory("Sorted by...", New System.Guid("6aa738dc-db5b-4871-b328-280f441d924a")), New DevExpress.XtraBars.BarManagerCategory("Color Management Mode", New System.Guid("6426b8fd-784a-459b-9054-6ae3d82d8ab0")), New DevExpress.XtraBars.BarManagerCategory("Status", New System.Guid("afc34e58-0b6b-4dfe-95ba-707c6a9d6d03")), New DevExpress.XtraBars.BarManagerCategory("Window", New System.Guid("9b2eb818-f330-4c4d-884c-91fcb4e3095b")), New DevExpress.XtraBars.BarManagerCategory("LightTableCaption", New System.Guid("9ffd6b2c-00ce-4f3f-a765-60340dfdea84")), New DevExpress.XtraBars.BarManagerCategory("LightTableLook", New System.Guid("ae7fba17-03b7-4098-8c23-6701bc2154b2")), New DevExpress.XtraBars.BarManagerCategory("Properties", New System.Guid("235be1df-41b4-4e57-a50e-562c51a91eaf")), New DevExpress.XtraBars.BarManagerCategory("WebSites", New System.Guid("9a6ef3e5-e363-4d38-98f2-953e1f83f73e")), New DevExpress.XtraBars.BarManagerCategory("Rotate", New System.Guid("1785062e-9878-4133-ad40-2c8cfc1ea8b2")), New DevExpress.XtraBars.BarManagerCategory("JPEG", New System.Guid("3335cbbc-ce02-4f25-babd-76b735523632")), New DevExpress.XtraBars.BarManagerCategory("Popups", New System.Guid("db22db5e-08a6-4ced-8f27-4675faee1825")), New DevExpress.XtraBars.BarManagerCategory("ProjectMenu", New System.Guid("cbce281a-c89b-4681-bdfd-03e2224e41dc")), New DevExpress.XtraBars.BarManagerCategory("DP Toolbar", New System.Guid("a655456d-b214-4366-b304-9d1f2a319506")), New DevExpress.XtraBars.BarManagerCategory("Videos", New System.Guid("26edc70c-ecf4-459f-9782-04683b663e6f")), New DevExpress.XtraBars.BarManagerCategory("Nature Photo Resources", New System.Guid("3ac1d31a-519e-4781-b688-eb38a3fb2d0c")), New DevExpress.XtraBars.BarManagerCategory("Photo Resources", New System.Guid("916ccd48-bb25-425a-8b4f-fb1a81827b0c")), New DevExpress.XtraBars.BarManagerCategory("Catalog", New System.Guid("8c6b14c9-00eb-499a-bfc0-463e7c869dc0")), New DevExpress.XtraBars.BarManagerCategory("Utilities", New System.Guid("140f6339-216d-41e0-8b5f-45c90121c12e")), New DevExpress.XtraBars.BarManagerCategory("Reports", New System.Guid("3e68a1f1-2d09-4fe2-8f52-baa6ce55de19")), New DevExpress.XtraBars.BarManagerCategory("Import", New System.Guid("6a05b7ed-10e7-4559-bb80-a75bfb512b98")), New DevExpress.XtraBars.BarManagerCategory("Styles", New System.Guid("99d41028-548e-48fa-bfab-7aa89d2923a0")), New DevExpress.XtraBars.BarManagerCategory("WindowList", New System.Guid("e563fa21-8c45-4244-be38-b661c006d8e6")), New DevExpress.XtraBars.BarManagerCategory("Skins", New System.Guid("ab8acbbb-a416-4fce-b77f-6e297393145a"))})
        Me.barMGR.CloseButtonAffectAllTabs = False
        Me.barMGR.Controller = Me.barDockingController.Controller
        Me.barMGR.DockControls.Add(Me.BarDockControl1)
        Me.barMGR.DockControls.Add(Me.BarDockControl2)
        Me.barMGR.DockControls.Add(Me.BarDockControl3)
        Me.barMGR.DockControls.Add(Me.BarDockControl4)
        Me.barMGR.DockManager = Me.dockManager
        Me.barMGR.Form = Me
        Me.barMGR.Images = Me.cBarImages
        Me.barMGR.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.subFile, Me.btnNewFilingFolder, Me.btnFileOpenExternalFolder, Me.btnOpen, Me.btnFileSave, Me.btnFileSaveAs, Me.btnFileCopyImage, Me.btnFileImages, Me.btnSubmitImages, Me.Sep1, Me.btnPageSetup, Me.btnPrintPreview, Me.btnPrintProofSheets, Me.Sep2, Me.btnExit, Me.subEdit, Me.btnCut, Me.btnCopy, Me.btnPaste, Me.btnEditMooseMode, Me.btnEditSelectAll, Me.btnEditClearSelection, Me.btnDigitalLoupe, Me.btnUndo, Me.subView, Me.btnStatisticsWindow, Me.btnShowMarked, Me.subColorCorrection, Me.btnColorMgmtOff, Me.btnColorMgmtMonitor, Me.btnColorMgmtProof, Me.btnToolbar, Me.subLightTableStyle, Me.subSortedby, Me.btnDateNewestFirst, Me.btnDateOldestFirst, Me.btnNameAZ, Me.btnNameZA, Me.subThumbnailCaptions, Me.btnLightTableCaption1, Me.btnLightTableCaption2, Me.btnLightTableCaption3, Me.subLightTableLook, Me.btnLightTableLookPlain, Me.btnLightTableLook3D, Me.btnLightTableLookSlides, Me.subImage, Me.subPriority, Me.btnPriority1, Me.btnPriority2, Me.btnPriority3, Me.btnPriority4, Me.btnPriority5, Me.btnPriority0, Me.btnShowHistogram, Me.btnViewSlideshow, Me.btnRenameImage, Me.btnImageRotateLeft, Me.btnImageRotateRight, Me.subLosslessJPEGtransforms, Me.btnJPEGClockwise, Me.btnJPEGCounterclockwise, Me.btnJPEG180degrees, Me.btnJPEGFlipHorizontal, Me.btnJPEGFlipVertical, Me.btnJPEGMatchOriginal, Me.btnImagePropertiesEXIF, Me.btnImagePropertiesIPTC, Me.btnImagePropertiesBatch, Me.btnShowPreviewwithonly4stopsofLight, Me.btnSetAsWallpaper, Me.btnRecreateThumbnail, Me.subTools, Me.btnToolsAutoRenameimages, Me.btnToolsDeliveryMemo, Me.btnToolsTravelReturn, Me.btnCatalogOfflineMediaforArchiving, Me.btnToolsOptions, Me.btnToolsClearPreviewCache, Me.subWebSites, Me.btnDigitalProProductPage, Me.btnDigitalProSupportResources, Me.btnWildlifeResearchPhotography, Me.btnZalbeZaLLC, Me.btnCardinalPhoto, Me.btnNikonUSATechSupportSite, Me.btnLexarMedia, Me.btnwwwnikondigitalorg, Me.subWindow, Me.subHelp, Me.btnHelpContents, Me.btnHelpIndex, Me.btnHelpSearch, Me.btnHelpReadMe, Me.Sep3, Me.btnIHAVELOSTIMAGESONMYCARD, Me.btnBirdFilingGuidelines, Me.btnHelpMammals, Me.btnHelpAbout, Me.btnCascade1, Me.btnTileHorizontal1, Me.btnTileVertical1, Me.btnArrangeIcons1, Me.LeftStatus, Me.StatusCenter, Me.StatusRight, Me.cmdDeleteProject, Me.subProjectMenu, Me.btnLoadCard, Me.btnWindowResetUser, Me.btnWindowReset, Me.btnWindowSave, Me.btnWindowLoad, Me.btnQuickFind, Me.btnGoto, Me.btnFileImagesLarge, Me.btnSubmitImagesLarge, Me.btnLoadCardLarge, Me.btnPrintProofSheetLarge, Me.btnDeleteLarge, Me.btnFindLarge, Me.btnFind, Me.btnEXIFInfo, Me.listRecentFolders, Me.btnWindowSaveAsDefault, Me.subWindowList, Me.listWindowLayouts, Me.btnBarPrevious, Me.btnBarNext, Me.btnHelpVideos, Me.btnVideosLayout, Me.btnVideosOptions, Me.btnVideosCardLoading, Me.btnVideosViewingImages, Me.btnVideosEditingImages, Me.btnVideosImageFiling, Me.btnVideosImageFinish, Me.btnVideosPriorityTags, Me.btnVideosPublish, Me.NaturePhotoResources, Me.EditorialPhotoResources, Me.EditorialResources, Me.EventPhotoResources, Me.SportsPhotoResources, Me.EventResources, Me.SportsResources, Me.btnMailImages, Me.btnRecordEvent, Me.btnPriority6, Me.btnPriority7, Me.btnPriority8, Me.btnPriority9, Me.btnSortPriority, Me.btnSortCaptureDate, Me.subCatalog, Me.subUtilities, Me.mnuDBCompact, Me.mnuDBBackup, Me.mnuDBRestore, Me.mnuDBStats, Me.btnReportEvents, Me.subReports, Me.btnReportEventList, Me.btnRunSetupWizard, Me.btnToolConvertRaw, Me.btnViewJPEGRAW, Me.mnuGettingStartedPDF, Me.mnuUserGuidePDF, Me.chkWatchImages, Me.btnViewRefresh, Me.btnImportKeywords, Me.btnImportCategories, Me.subCatalogImport, Me.btnReportKeywords, Me.btnReportCategories, Me.btnCatalogUtilitiesOrphans, Me.btnHelpCheckUpdates, Me.subMenuStyle, Me.btnStyleAsphalt, Me.btnStyleCarmel, Me.btnStyleWindowsXP, Me.btnStyleOfficeXP, Me.btnStyleOffice2003, Me.btnStyleGlassOceans, Me.btnStyleLiquidSky, Me.btnStyleCoffee, Me.btnStyleStardust, Me.btnOpenWith, Me.btnReportImageDesign, Me.subLaunchApplication, Me.btnLaunchEditor1, Me.btnLaunchEditor2, Me.btnLaunchEditor3, Me.btnLaunchEditor4, Me.btnWindowImageInfo, Me.btnWindowCategories, Me.btnWindowKeywords, Me.btnWindowPreview, Me.btnWindowSBS, Me.btnWindowFC, Me.btnWindowProjects, Me.btnWindowLightTable, Me.btnWindowHistogram, Me.btnUpgradeCatalog, Me.btnSkinImaginary, Me.btnSkinMoneyTwins, Me.btnSkinLilian, Me.btnLightTableCaption4, Me.btnLightTableCaption5, Me.btnHelpPurchase, Me.btnSkinBlack, Me.btnSkinBlue, Me.barVideoMenu, Me.BarLargeButtonItem1, Me.btnSubmitCopyright})
        Me.barMGR.LargeImages = Me.cBarLargeImages
        Me.barMGR.MainMenu = Me.barMainMenu
        Me.barMGR.MaxItemId = 295
        Me.barMGR.RegistryPath = "Software\ZalbeZa\DigitalPro\LayoutMain\"
        Me.barMGR.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemTextEdit2, Me.RepositoryItemTextEdit3, Me.RepositoryItemLookUpEdit1, Me.RepositoryItemTextEdit4, Me.RepositoryItemTextEdit5})
        Me.barMGR.StatusBar = Me.barStatusBar
        Me.barMGR.ToolTipController = Me.tipConfroller
        '
        'barMainMenu
        '
        Me.barMainMenu.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.barMainMenu.BarName = "Main Menu"
        Me.barMainMenu.DockCol = 0
        Me.barMainMenu.DockRow = 0
        Me.barMainMenu.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.barMainMenu.FloatLocation = New System.Drawing.Point(738, 340)
        Me.barMainMenu.FloatSize = New System.Drawing.Size(449, 25)
        Me.barMainMenu.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.subFile), New DevExpress.XtraBars.LinkPersistInfo(Me.subEdit), New DevExpress.XtraBars.LinkPersistInfo(Me.subView), New DevExpress.XtraBars.LinkPersistInfo(Me.subImage), New DevExpress.XtraBars.LinkPersistInfo(Me.subTools), New DevExpress.XtraBars.LinkPersistInfo(Me.subCatalog), New DevExpress.XtraBars.LinkPersistInfo(Me.subWebSites), New DevExpress.XtraBars.LinkPersistInfo(Me.subWindow), New DevExpress.XtraBars.LinkPersistInfo(Me.subHelp)})
        Me.barMainMenu.OptionsBar.MultiLine = True
        Me.barMainMenu.OptionsBar.UseWholeRow = True
        Me.barMainMenu.Text = "Main Menu"
        '
        'subFile
        '
        Me.subFile.Caption = "&File"
        Me.subFile.CategoryGuid = New System.Guid("e8d13d66-449c-419a-94aa-9b986e2d0eec")
        Me.subFile.Id = 0
        Me.subFile.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnNewFilingFolder), New DevExpress.XtraBars.LinkPersistInfo(Me.btnFileOpenExternalFolder), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.None, False, Me.btnFileSave, True), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.None, False, Me.btnFileSaveAs, False), New DevExpress.XtraBars.LinkPersistInfo(Me.btnFileCopyImage), New DevExpress.XtraBars.LinkPersistInfo(Me.btnLoadCard), New DevExpress.XtraBars.LinkPersistInfo(Me.btnSubmitImages), New DevExpress.XtraBars.LinkPersistInfo(Me.btnToolConvertRaw), New DevExpress.XtraBars.LinkPersistInfo(Me.btnFileImages), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.None, False, Me.btnPageSetup, True), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.None, False, Me.btnPrintPreview, False), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPrintProofSheets), New DevExpress.XtraBars.LinkPersistInfo(Me.btnRunSetupWizard, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnExit, True)})
        Me.subFile.Name = "subFile"
        '
        'btnNewFilingFolder
        '
        Me.btnNewFilingFolder.Caption = "New Filing Folder"
        Me.btnNewFilingFolder.CategoryGuid = New System.Guid("0fc250d9-b4d2-4082-96a5-acaf9723b213")
        Me.btnNewFilingFolder.Glyph = CType(resources.GetObject("btnNewFilingFolder.Glyph"), System.Drawing.Image)
        Me.btnNewFilingFolder.Id = 2
        Me.btnNewFilingFolder.ImageIndex = 57
        Me.btnNewFilingFolder.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys))
        Me.btnNewFilingFolder.Name = "btnNewFilingFolder"
        '
        'btnFileOpenExternalFolder
        '
        Me.btnFileOpenExternalFolder.Caption = "Open External Folder"
        Me.btnFileOpenExternalFolder.CategoryGuid = New System.Guid("0fc250d9-b4d2-4082-96a5-acaf9723b213")
        Me.btnFileOpenExternalFolder.Glyph = CType(resources.GetObject("btnFileOpenExternalFolder.Glyph"), System.Drawing.Image)
        Me.btnFileOpenExternalFolder.Id = 3
        Me.btnFileOpenExternalFolder.Name = "btnFileOpenExternalFolder"
        Me.btnFileOpenExternalFolder.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'btnFileSave
        '
        Me.btnFileSave.Caption = "Save Image..."
        Me.btnFileSave.CategoryGuid = New System.Guid("0fc250d9-b4d2-4082-96a5-acaf9723b213")
        Me.btnFileSave.Id = 6
        Me.btnFileSave.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys))
        Me.btnFileSave.Name = "btnFileSave"
        Me.btnFileSave.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'btnFileSaveAs
        '
        Me.btnFileSaveAs.Caption = "Save Image As..."
        Me.btnFileSaveAs.CategoryGuid = New System.Guid("0fc250d9-b4d2-4082-96a5-acaf9723b213")
        Me.btnFileSaveAs.Id = 7
        Me.btnFileSaveAs.Name = "btnFileSaveAs"
        Me.btnFileSaveAs.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'btnFileCopyImage
        '
        Me.btnFileCopyImage.Caption = "Copy Image to..."
        Me.btnFileCopyImage.CategoryGuid = New System.Guid("0fc250d9-b4d2-4082-96a5-acaf9723b213")
        Me.btnFileCopyImage.Id = 189
        Me.btnFileCopyImage.Name = "btnFileCopyImage"
        Me.btnFileCopyImage.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'btnLoadCard
        '
        Me.btnLoadCard.Caption = "Load Card"
        Me.btnLoadCard.CategoryGuid = New System.Guid("0fc250d9-b4d2-4082-96a5-acaf9723b213")
        Me.btnLoadCard.Glyph = CType(resources.GetObject("btnLoadCard.Glyph"), System.Drawing.Image)
        Me.btnLoadCard.Id = 153
        Me.btnLoadCard.LargeGlyph = CType(resources.GetObject("btnLoadCard.LargeGlyph"), System.Drawing.Image)
        Me.btnLoadCard.Name = "btnLoadCard"
        '
        'btnSubmitImages
        '
        Me.btnSubmitImages.Caption = "Publish / Convert Images..."
        Me.btnSubmitImages.CategoryGuid = New System.Guid("76b997a6-8b17-4bc1-b99c-24350473e9be")
        Me.btnSubmitImages.Glyph = CType(resources.GetObject("btnSubmitImages.Glyph"), System.Drawing.Image)
        Me.btnSubmitImages.Id = 10
        Me.btnSubmitImages.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys))
        Me.btnSubmitImages.Name = "btnSubmitImages"
        Me.btnSubmitImages.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'btnToolConvertRaw
        '
        Me.btnToolConvertRaw.Caption = "Convert Raw Images using Photoshop CS3"
        Me.btnToolConvertRaw.CategoryGuid = New System.Guid("76b997a6-8b17-4bc1-b99c-24350473e9be")
        Me.btnToolConvertRaw.Glyph = CType(resources.GetObject("btnToolConvertRaw.Glyph"), System.Drawing.Image)
        Me.btnToolConvertRaw.Id = 234
        Me.btnToolConvertRaw.LargeGlyph = CType(resources.GetObject("btnToolConvertRaw.LargeGlyph"), System.Drawing.Image)
        Me.btnToolConvertRaw.Name = "btnToolConvertRaw"
        '
        'btnFileImages
        '
        Me.btnFileImages.Caption = "File Images..."
        Me.btnFileImages.CategoryGuid = New System.Guid("76b997a6-8b17-4bc1-b99c-24350473e9be")
        Me.btnFileImages.Glyph = CType(resources.GetObject("btnFileImages.Glyph"), System.Drawing.Image)
        Me.btnFileImages.Id = 9
        Me.btnFileImages.ImageIndex = 2
        Me.btnFileImages.Name = "btnFileImages"
        Me.btnFileImages.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'btnPageSetup
        '
        Me.btnPageSetup.Caption = "Page Setup..."
        Me.btnPageSetup.CategoryGuid = New System.Guid("0fc250d9-b4d2-4082-96a5-acaf9723b213")
        Me.btnPageSetup.Id = 11
        Me.btnPageSetup.Name = "btnPageSetup"
        Me.btnPageSetup.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'btnPrintPreview
        '
        Me.btnPrintPreview.Caption = "Print Preview..."
        Me.btnPrintPreview.CategoryGuid = New System.Guid("0fc250d9-b4d2-4082-96a5-acaf9723b213")
        Me.btnPrintPreview.Glyph = CType(resources.GetObject("btnPrintPreview.Glyph"), System.Drawing.Image)
        Me.btnPrintPreview.Id = 12
        Me.btnPrintPreview.Name = "btnPrintPreview"
        Me.btnPrintPreview.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'btnPrintProofSheets
        '
        Me.btnPrintProofSheets.Caption = "Print Proof Sheets..."
        Me.btnPrintProofSheets.CategoryGuid = New System.Guid("0fc250d9-b4d2-4082-96a5-acaf9723b213")
        Me.btnPrintProofSheets.Glyph = CType(resources.GetObject("btnPrintProofSheets.Glyph"), System.Drawing.Image)
        Me.btnPrintProofSheets.Id = 13
        Me.btnPrintProofSheets.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys))
        Me.btnPrintProofSheets.Name = "btnPrintProofSheets"
        Me.btnPrintProofSheets.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'btnRunSetupWizard
        '
        Me.btnRunSetupWizard.Caption = "Re-Run Setup Wizard"
        Me.btnRunSetupWizard.CategoryGuid = New System.Guid("0fc250d9-b4d2-4082-96a5-acaf9723b213")
        Me.btnRunSetupWizard.Id = 233
        Me.btnRunSetupWizard.Name = "btnRunSetupWizard"
        '
        'btnExit
        '
        Me.btnExit.Caption = "Exit"
        Me.btnExit.CategoryGuid = New System.Guid("0fc250d9-b4d2-4082-96a5-acaf9723b213")
        Me.btnExit.Id = 18
        Me.btnExit.Name = "btnExit"
        '
        'subEdit
        '
        Me.subEdit.Caption = "&Edit"
        Me.subEdit.CategoryGuid = New System.Guid("e8d13d66-449c-419a-94aa-9b986e2d0eec")
        Me.subEdit.Id = 19
        Me.subEdit.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.None, False, Me.btnCut, False), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.None, False, Me.btnCopy, False), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.None, False, Me.btnPaste, False), New DevExpress.XtraBars.LinkPersistInfo(Me.btnEditMooseMode, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnEditSelectAll), New DevExpress.XtraBars.LinkPersistInfo(Me.btnEditClearSelection), New DevExpress.XtraBars.LinkPersistInfo(Me.subColorCorrection, True), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.None, False, Me.btnDigitalLoupe, False), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.None, False, Me.btnUndo, True)})
        Me.subEdit.Name = "subEdit"
        '
        'btnCut
        '
        Me.btnCut.Caption = "Cut"
        Me.btnCut.CategoryGuid = New System.Guid("adba3d09-5f5d-4fc9-afd0-1c7b804e48b0")
        Me.btnCut.Id = 20
        Me.btnCut.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys))
        Me.btnCut.Name = "btnCut"
        Me.btnCut.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'btnCopy
        '
        Me.btnCopy.Caption = "Copy"
        Me.btnCopy.CategoryGuid = New System.Guid("adba3d09-5f5d-4fc9-afd0-1c7b804e48b0")
        Me.btnCopy.Id = 21
        Me.btnCopy.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys))
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'btnPaste
        '
        Me.btnPaste.Caption = "Paste"
        Me.btnPaste.CategoryGuid = New System.Guid("adba3d09-5f5d-4fc9-afd0-1c7b804e48b0")
        Me.btnPaste.Id = 22
        Me.btnPaste.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys))
        Me.btnPaste.Name = "btnPaste"
        Me.btnPaste.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'btnEditMooseMode
        '
        Me.btnEditMooseMode.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnEditMooseMode.Caption = "Quick Pick Mode"
        Me.btnEditMooseMode.CategoryGuid = New System.Guid("adba3d09-5f5d-4fc9-afd0-1c7b804e48b0")
        Me.btnEditMooseMode.Id = 23
        Me.btnEditMooseMode.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.M), System.Windows.Forms.Keys))
        Me.btnEditMooseMode.Name = "btnEditMooseMode"
        '
        'btnEditSelectAll
        '
        Me.btnEditSelectAll.Caption = "Select All"
        Me.btnEditSelectAll.CategoryGuid = New System.Guid("adba3d09-5f5d-4fc9-afd0-1c7b804e48b0")
        Me.btnEditSelectAll.Id = 24
        Me.btnEditSelectAll.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys))
        Me.btnEditSelectAll.Name = "btnEditSelectAll"
        '
        'btnEditClearSelection
        '
        Me.btnEditClearSelection.Caption = "Clear Selection"
        Me.btnEditClearSelection.CategoryGuid = New System.Guid("adba3d09-5f5d-4fc9-afd0-1c7b804e48b0")
        Me.btnEditClearSelection.Id = 25
        Me.btnEditClearSelection.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys))
        Me.btnEditClearSelection.Name = "btnEditClearSelection"
        '
        'subColorCorrection
        '
        Me.subColorCorrection.Caption = "Color Correction"
        Me.subColorCorrection.CategoryGuid = New System.Guid("e8d13d66-449c-419a-94aa-9b986e2d0eec")
        Me.subColorCorrection.Id = 34
        Me.subColorCorrection.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnColorMgmtOff), New DevExpress.XtraBars.LinkPersistInfo(Me.btnColorMgmtMonitor), New DevExpress.XtraBars.LinkPersistInfo(Me.btnColorMgmtProof)})
        Me.subColorCorrection.Name = "subColorCorrection"
        '
        'btnColorMgmtOff
        '
        Me.btnColorMgmtOff.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnColorMgmtOff.Caption = "Off (no color management)"
        Me.btnColorMgmtOff.CategoryGuid = New System.Guid("6426b8fd-784a-459b-9054-6ae3d82d8ab0")
        Me.btnColorMgmtOff.Down = True
        Me.btnColorMgmtOff.GroupIndex = 2
        Me.btnColorMgmtOff.Id = 35
        Me.btnColorMgmtOff.Name = "btnColorMgmtOff"
        Me.btnColorMgmtOff.Tag = 0
        '
        'btnColorMgmtMonitor
        '
        Me.btnColorMgmtMonitor.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnColorMgmtMonitor.Caption = "Enabled (use ICC Profiles)"
        Me.btnColorMgmtMonitor.CategoryGuid = New System.Guid("6426b8fd-784a-459b-9054-6ae3d82d8ab0")
        Me.btnColorMgmtMonitor.GroupIndex = 2
        Me.btnColorMgmtMonitor.Id = 36
        Me.btnColorMgmtMonitor.ImageIndex = 30
        Me.btnColorMgmtMonitor.Name = "btnColorMgmtMonitor"
        Me.btnColorMgmtMonitor.Tag = 1
        '
        'btnColorMgmtProof
        '
        Me.btnColorMgmtProof.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnColorMgmtProof.Caption = "Soft Proof (View through Printer Profile)"
        Me.btnColorMgmtProof.CategoryGuid = New System.Guid("6426b8fd-784a-459b-9054-6ae3d82d8ab0")
        Me.btnColorMgmtProof.GroupIndex = 2
        Me.btnColorMgmtProof.Id = 37
        Me.btnColorMgmtProof.Name = "btnColorMgmtProof"
        Me.btnColorMgmtProof.Tag = 2
        '
        'btnDigitalLoupe
        '
        Me.btnDigitalLoupe.Caption = "Digital Loupe"
        Me.btnDigitalLoupe.CategoryGuid = New System.Guid("adba3d09-5f5d-4fc9-afd0-1c7b804e48b0")
        Me.btnDigitalLoupe.Id = 26
        Me.btnDigitalLoupe.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.L), System.Windows.Forms.Keys))
        Me.btnDigitalLoupe.Name = "btnDigitalLoupe"
        Me.btnDigitalLoupe.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'btnUndo
        '
        Me.btnUndo.Caption = "Undo"
        Me.btnUndo.CategoryGuid = New System.Guid("adba3d09-5f5d-4fc9-afd0-1c7b804e48b0")
        Me.btnUndo.Glyph = CType(resources.GetObject("btnUndo.Glyph"), System.Drawing.Image)
        Me.btnUndo.Id = 27
        Me.btnUndo.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z), System.Windows.Forms.Keys))
        Me.btnUndo.Name = "btnUndo"
        Me.btnUndo.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'subView
        '
        Me.subView.Caption = "&View"
        Me.subView.CategoryGuid = New System.Guid("e8d13d66-449c-419a-94aa-9b986e2d0eec")
        Me.subView.Id = 29
        Me.subView.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnShowHistogram), New DevExpress.XtraBars.LinkPersistInfo(Me.btnStatisticsWindow), New DevExpress.XtraBars.LinkPersistInfo(Me.subSortedby, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnViewJPEGRAW), New DevExpress.XtraBars.LinkPersistInfo(Me.subThumbnailCaptions), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.None, False, Me.btnToolbar, True), New DevExpress.XtraBars.LinkPersistInfo(Me.subMenuStyle, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnViewRefresh)})
        Me.subView.Name = "subView"
        '
        'btnShowHistogram
        '
        Me.btnShowHistogram.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnShowHistogram.Caption = "Show Histogram"
        Me.btnShowHistogram.CategoryGuid = New System.Guid("856f2304-ee38-464e-9310-ef75e254bade")
        Me.btnShowHistogram.Glyph = CType(resources.GetObject("btnShowHistogram.Glyph"), System.Drawing.Image)
        Me.btnShowHistogram.Id = 73
        Me.btnShowHistogram.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.H), System.Windows.Forms.Keys))
        Me.btnShowHistogram.Name = "btnShowHistogram"
        '
        'btnStatisticsWindow
        '
        Me.btnStatisticsWindow.AllowAllUp = True
        Me.btnStatisticsWindow.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnStatisticsWindow.Caption = "Statistics Window"
        Me.btnStatisticsWindow.CategoryGuid = New System.Guid("856f2304-ee38-464e-9310-ef75e254bade")
        Me.btnStatisticsWindow.Description = "Show Shooting Statistics"
        Me.btnStatisticsWindow.Id = 32
        Me.btnStatisticsWindow.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Y), System.Windows.Forms.Keys))
        Me.btnStatisticsWindow.Name = "btnStatisticsWindow"
        '
        'subSortedby
        '
        Me.subSortedby.Caption = "Sort by"
        Me.subSortedby.CategoryGuid = New System.Guid("e8d13d66-449c-419a-94aa-9b986e2d0eec")
        Me.subSortedby.Hint = "Sort images on Light Table by Name, Date, Time, or Priority"
        Me.subSortedby.Id = 49
        Me.subSortedby.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnDateOldestFirst), New DevExpress.XtraBars.LinkPersistInfo(Me.btnDateNewestFirst), New DevExpress.XtraBars.LinkPersistInfo(Me.btnNameAZ), New DevExpress.XtraBars.LinkPersistInfo(Me.btnNameZA), New DevExpress.XtraBars.LinkPersistInfo(Me.btnSortPriority), New DevExpress.XtraBars.LinkPersistInfo(Me.btnSortCaptureDate)})
        Me.subSortedby.Name = "subSortedby"
        '
        'btnDateOldestFirst
        '
        Me.btnDateOldestFirst.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnDateOldestFirst.Caption = "Date (Oldest First)"
        Me.btnDateOldestFirst.CategoryGuid = New System.Guid("6aa738dc-db5b-4871-b328-280f441d924a")
        Me.btnDateOldestFirst.GroupIndex = 3
        Me.btnDateOldestFirst.Id = 50
        Me.btnDateOldestFirst.Name = "btnDateOldestFirst"
        Me.btnDateOldestFirst.Tag = 2
        '
        'btnDateNewestFirst
        '
        Me.btnDateNewestFirst.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnDateNewestFirst.Caption = "Date (Newest First)"
        Me.btnDateNewestFirst.CategoryGuid = New System.Guid("6aa738dc-db5b-4871-b328-280f441d924a")
        Me.btnDateNewestFirst.GroupIndex = 3
        Me.btnDateNewestFirst.Id = 51
        Me.btnDateNewestFirst.Name = "btnDateNewestFirst"
        Me.btnDateNewestFirst.Tag = 3
        '
        'btnNameAZ
        '
        Me.btnNameAZ.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnNameAZ.Caption = "Name (A-Z)"
        Me.btnNameAZ.CategoryGuid = New System.Guid("6aa738dc-db5b-4871-b328-280f441d924a")
        Me.btnNameAZ.GroupIndex = 3
        Me.btnNameAZ.Id = 52
        Me.btnNameAZ.ImageIndex = 74
        Me.btnNameAZ.Name = "btnNameAZ"
        Me.btnNameAZ.Tag = 0
        '
        'btnNameZA
        '
        Me.btnNameZA.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnNameZA.Caption = "Name (Z-A)"
        Me.btnNameZA.CategoryGuid = New System.Guid("6aa738dc-db5b-4871-b328-280f441d924a")
        Me.btnNameZA.GroupIndex = 3
        Me.btnNameZA.Id = 53
        Me.btnNameZA.ImageIndex = 75
        Me.btnNameZA.Name = "btnNameZA"
        Me.btnNameZA.Tag = 1
        '
        'btnSortPriority
        '
        Me.btnSortPriority.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnSortPriority.Caption = "Sort by Priority (uses Catalog)"
        Me.btnSortPriority.CategoryGuid = New System.Guid("6aa738dc-db5b-4871-b328-280f441d924a")
        Me.btnSortPriority.GroupIndex = 3
        Me.btnSortPriority.Id = 218
        Me.btnSortPriority.Name = "btnSortPriority"
        Me.btnSortPriority.Tag = 6
        '
        'btnSortCaptureDate
        '
        Me.btnSortCaptureDate.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnSortCaptureDate.Caption = "Sort by Capture Date (uses Catalog)"
        Me.btnSortCaptureDate.CategoryGuid = New System.Guid("6aa738dc-db5b-4871-b328-280f441d924a")
        Me.btnSortCaptureDate.GroupIndex = 3
        Me.btnSortCaptureDate.Id = 219
        Me.btnSortCaptureDate.Name = "btnSortCaptureDate"
        Me.btnSortCaptureDate.Tag = 4
        '
        'btnViewJPEGRAW
        '
        Me.btnViewJPEGRAW.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnViewJPEGRAW.Caption = "Group JPEG+RAW Together"
        Me.btnViewJPEGRAW.CategoryGuid = New System.Guid("856f2304-ee38-464e-9310-ef75e254bade")
        Me.btnViewJPEGRAW.Id = 235
        Me.btnViewJPEGRAW.Name = "btnViewJPEGRAW"
        '
        'subThumbnailCaptions
        '
        Me.subThumbnailCaptions.Caption = "Thumbnail Captions"
        Me.subThumbnailCaptions.CategoryGuid = New System.Guid("e8d13d66-449c-419a-94aa-9b986e2d0eec")
        Me.subThumbnailCaptions.Id = 55
        Me.subThumbnailCaptions.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnLightTableCaption1), New DevExpress.XtraBars.LinkPersistInfo(Me.btnLightTableCaption2), New DevExpress.XtraBars.LinkPersistInfo(Me.btnLightTableCaption3), New DevExpress.XtraBars.LinkPersistInfo(Me.btnLightTableCaption4), New DevExpress.XtraBars.LinkPersistInfo(Me.btnLightTableCaption5)})
        Me.subThumbnailCaptions.Name = "subThumbnailCaptions"
        '
        'btnLightTableCaption1
        '
        Me.btnLightTableCaption1.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnLightTableCaption1.Caption = "1 line (Title)"
        Me.btnLightTableCaption1.CategoryGuid = New System.Guid("9ffd6b2c-00ce-4f3f-a765-60340dfdea84")
        Me.btnLightTableCaption1.Down = True
        Me.btnLightTableCaption1.GroupIndex = 6
        Me.btnLightTableCaption1.Id = 56
        Me.btnLightTableCaption1.Name = "btnLightTableCaption1"
        Me.btnLightTableCaption1.Tag = 1
        '
        'btnLightTableCaption2
        '
        Me.btnLightTableCaption2.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnLightTableCaption2.Caption = "2 lines (Title && Date)"
        Me.btnLightTableCaption2.CategoryGuid = New System.Guid("9ffd6b2c-00ce-4f3f-a765-60340dfdea84")
        Me.btnLightTableCaption2.GroupIndex = 6
        Me.btnLightTableCaption2.Id = 57
        Me.btnLightTableCaption2.Name = "btnLightTableCaption2"
        Me.btnLightTableCaption2.Tag = 2
        '
        'btnLightTableCaption3
        '
        Me.btnLightTableCaption3.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnLightTableCaption3.Caption = "3 lines (Title, Date && Size)"
        Me.btnLightTableCaption3.CategoryGuid = New System.Guid("9ffd6b2c-00ce-4f3f-a765-60340dfdea84")
        Me.btnLightTableCaption3.GroupIndex = 6
        Me.btnLightTableCaption3.Id = 58
        Me.btnLightTableCaption3.Name = "btnLightTableCaption3"
        Me.btnLightTableCaption3.Tag = 3
        '
        'btnLightTableCaption4
        '
        Me.btnLightTableCaption4.Caption = "4 lines (Title, Date, Size && Shooting Data)"
        Me.btnLightTableCaption4.GroupIndex = 6
        Me.btnLightTableCaption4.Id = 283
    End Sub

End Class
End Namespace
