Namespace DigitalPro
Partial Class frmMain
    Inherits DevExpress.XtraEditors.XtraForm

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
        '
        'btnLightTableCaption4
        '
        Me.btnLightTableCaption4.Name = "btnLightTableCaption4"
        Me.btnLightTableCaption4.Tag = 4
        '
        'btnLightTableCaption5
        '
        Me.btnLightTableCaption5.Caption = "5 lines (Title, Date, Size, Shooting Data, Camera)"
        Me.btnLightTableCaption5.Id = 284
        Me.btnLightTableCaption5.Name = "btnLightTableCaption5"
        Me.btnLightTableCaption5.Tag = 5
        '
        'btnToolbar
        '
        Me.btnToolbar.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnToolbar.Caption = "Toolbar"
        Me.btnToolbar.CategoryGuid = New System.Guid("856f2304-ee38-464e-9310-ef75e254bade")
        Me.btnToolbar.Description = "Show or Hide the DigitalPro Toolbar"
        Me.btnToolbar.Down = True
        Me.btnToolbar.Id = 38
        Me.btnToolbar.Name = "btnToolbar"
        Me.btnToolbar.Visibility = DevExpress.XtraBars.BarItemVisibility.OnlyInCustomizing
        '
        'subMenuStyle
        '
        Me.subMenuStyle.Caption = "Style / Skin"
        Me.subMenuStyle.Id = 10252
        Me.subMenuStyle.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnSkinBlack), New DevExpress.XtraBars.LinkPersistInfo(Me.btnSkinBlue), New DevExpress.XtraBars.LinkPersistInfo(Me.btnStyleWindowsXP, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnStyleOffice2003), New DevExpress.XtraBars.LinkPersistInfo(Me.btnStyleOfficeXP), New DevExpress.XtraBars.LinkPersistInfo(Me.btnStyleAsphalt, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnStyleCarmel), New DevExpress.XtraBars.LinkPersistInfo(Me.btnStyleGlassOceans), New DevExpress.XtraBars.LinkPersistInfo(Me.btnStyleLiquidSky), New DevExpress.XtraBars.LinkPersistInfo(Me.btnStyleCoffee), New DevExpress.XtraBars.LinkPersistInfo(Me.btnStyleStardust), New DevExpress.XtraBars.LinkPersistInfo(Me.btnSkinImaginary), New DevExpress.XtraBars.LinkPersistInfo(Me.btnSkinMoneyTwins), New DevExpress.XtraBars.LinkPersistInfo(Me.btnSkinLilian)})
        Me.subMenuStyle.Name = "subMenuStyle"
        '
        'btnSkinBlack
        '
        Me.btnSkinBlack.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnSkinBlack.Caption = "Skin -- Black ""Vista/Office 2007"""
        Me.btnSkinBlack.CategoryGuid = New System.Guid("ab8acbbb-a416-4fce-b77f-6e297393145a")
        Me.btnSkinBlack.GroupIndex = 10
        Me.btnSkinBlack.Hint = "Similar to Vista Black, Office 2007 Black and Adobe Lightroom Black"
        Me.btnSkinBlack.Id = 286
        Me.btnSkinBlack.Name = "btnSkinBlack"
        '
        'btnSkinBlue
        '
        Me.btnSkinBlue.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnSkinBlue.Caption = "Skin -- Blue ""Vista/Office 2007"""
        Me.btnSkinBlue.CategoryGuid = New System.Guid("ab8acbbb-a416-4fce-b77f-6e297393145a")
        Me.btnSkinBlue.GroupIndex = 10
        Me.btnSkinBlue.Id = 288
        Me.btnSkinBlue.Name = "btnSkinBlue"
        '
        'btnStyleWindowsXP
        '
        Me.btnStyleWindowsXP.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnStyleWindowsXP.Caption = "Windows XP"
        Me.btnStyleWindowsXP.GroupIndex = 10
        Me.btnStyleWindowsXP.Id = 10256
        Me.btnStyleWindowsXP.Name = "btnStyleWindowsXP"
        '
        'btnStyleOffice2003
        '
        Me.btnStyleOffice2003.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnStyleOffice2003.Caption = "Office 2003"
        Me.btnStyleOffice2003.GroupIndex = 10
        Me.btnStyleOffice2003.Id = 10258
        Me.btnStyleOffice2003.Name = "btnStyleOffice2003"
        '
        'btnStyleOfficeXP
        '
        Me.btnStyleOfficeXP.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnStyleOfficeXP.Caption = "Office XP"
        Me.btnStyleOfficeXP.GroupIndex = 10
        Me.btnStyleOfficeXP.Id = 10257
        Me.btnStyleOfficeXP.Name = "btnStyleOfficeXP"
        '
        'btnStyleAsphalt
        '
        Me.btnStyleAsphalt.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnStyleAsphalt.Caption = "Skin -- Asphalt World"
        Me.btnStyleAsphalt.GroupIndex = 10
        Me.btnStyleAsphalt.Id = 10253
        Me.btnStyleAsphalt.Name = "btnStyleAsphalt"
        '
        'btnStyleCarmel
        '
        Me.btnStyleCarmel.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnStyleCarmel.Caption = "Skin -- Carmel"
        Me.btnStyleCarmel.GroupIndex = 10
        Me.btnStyleCarmel.Id = 10255
        Me.btnStyleCarmel.Name = "btnStyleCarmel"
        '
        'btnStyleGlassOceans
        '
        Me.btnStyleGlassOceans.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnStyleGlassOceans.Caption = "Skin -- Glass Ocean"
        Me.btnStyleGlassOceans.GroupIndex = 10
        Me.btnStyleGlassOceans.Id = 10259
        Me.btnStyleGlassOceans.Name = "btnStyleGlassOceans"
        '
        'btnStyleLiquidSky
        '
        Me.btnStyleLiquidSky.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnStyleLiquidSky.Caption = "Skin -- Liquid Sky"
        Me.btnStyleLiquidSky.GroupIndex = 10
        Me.btnStyleLiquidSky.Id = 10260
        Me.btnStyleLiquidSky.Name = "btnStyleLiquidSky"
        '
        'btnStyleCoffee
        '
        Me.btnStyleCoffee.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnStyleCoffee.Caption = "Skin -- Coffee"
        Me.btnStyleCoffee.GroupIndex = 10
        Me.btnStyleCoffee.Id = 10261
        Me.btnStyleCoffee.Name = "btnStyleCoffee"
        '
        'btnStyleStardust
        '
        Me.btnStyleStardust.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnStyleStardust.Caption = "Skin -- Stardust"
        Me.btnStyleStardust.GroupIndex = 10
        Me.btnStyleStardust.Id = 10262
        Me.btnStyleStardust.Name = "btnStyleStardust"
        '
        'btnSkinImaginary
        '
        Me.btnSkinImaginary.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnSkinImaginary.Caption = "Skin -- Imaginary"
        Me.btnSkinImaginary.CategoryGuid = New System.Guid("ab8acbbb-a416-4fce-b77f-6e297393145a")
        Me.btnSkinImaginary.GroupIndex = 10
        Me.btnSkinImaginary.Id = 280
        Me.btnSkinImaginary.Name = "btnSkinImaginary"
        '
        'btnSkinMoneyTwins
        '
        Me.btnSkinMoneyTwins.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnSkinMoneyTwins.Caption = "Skin -- Money Twins"
        Me.btnSkinMoneyTwins.CategoryGuid = New System.Guid("ab8acbbb-a416-4fce-b77f-6e297393145a")
        Me.btnSkinMoneyTwins.GroupIndex = 10
        Me.btnSkinMoneyTwins.Id = 281
        Me.btnSkinMoneyTwins.Name = "btnSkinMoneyTwins"
        '
        'btnSkinLilian
        '
        Me.btnSkinLilian.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnSkinLilian.Caption = "Skin -- Lilian"
        Me.btnSkinLilian.CategoryGuid = New System.Guid("ab8acbbb-a416-4fce-b77f-6e297393145a")
        Me.btnSkinLilian.GroupIndex = 10
        Me.btnSkinLilian.Id = 282
        Me.btnSkinLilian.Name = "btnSkinLilian"
        '
        'btnViewRefresh
        '
        Me.btnViewRefresh.Caption = "Refresh"
        Me.btnViewRefresh.CategoryGuid = New System.Guid("856f2304-ee38-464e-9310-ef75e254bade")
        Me.btnViewRefresh.Id = 242
        Me.btnViewRefresh.Name = "btnViewRefresh"
        '
        'subImage
        '
        Me.subImage.Caption = "&Image"
        Me.subImage.CategoryGuid = New System.Guid("e8d13d66-449c-419a-94aa-9b986e2d0eec")
        Me.subImage.Id = 65
        Me.subImage.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnViewSlideshow, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnToolsAutoRenameimages, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnRenameImage), New DevExpress.XtraBars.LinkPersistInfo(Me.btnMailImages, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnRecordEvent), New DevExpress.XtraBars.LinkPersistInfo(Me.btnSetAsWallpaper), New DevExpress.XtraBars.LinkPersistInfo(Me.subLosslessJPEGtransforms, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnShowPreviewwithonly4stopsofLight), New DevExpress.XtraBars.LinkPersistInfo(Me.btnRecreateThumbnail, True)})
        Me.subImage.Name = "subImage"
        '
        'btnViewSlideshow
        '
        Me.btnViewSlideshow.Caption = "Slideshow"
        Me.btnViewSlideshow.CategoryGuid = New System.Guid("856f2304-ee38-464e-9310-ef75e254bade")
        Me.btnViewSlideshow.Glyph = CType(resources.GetObject("btnViewSlideshow.Glyph"), System.Drawing.Image)
        Me.btnViewSlideshow.Id = 76
        Me.btnViewSlideshow.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.F5)
        Me.btnViewSlideshow.LargeGlyph = CType(resources.GetObject("btnViewSlideshow.LargeGlyph"), System.Drawing.Image)
        Me.btnViewSlideshow.Name = "btnViewSlideshow"
        '
        'btnToolsAutoRenameimages
        '
        Me.btnToolsAutoRenameimages.Caption = "Batch Rename image(s)..."
        Me.btnToolsAutoRenameimages.CategoryGuid = New System.Guid("76b997a6-8b17-4bc1-b99c-24350473e9be")
        Me.btnToolsAutoRenameimages.Hint = "Rename selected images or all images in folder "
        Me.btnToolsAutoRenameimages.Id = 100
        Me.btnToolsAutoRenameimages.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.F3)
        Me.btnToolsAutoRenameimages.Name = "btnToolsAutoRenameimages"
        '
        'btnMailImages
        '
        Me.btnMailImages.Caption = "Mail Image(s)..."
        Me.btnMailImages.CategoryGuid = New System.Guid("889556a6-c2fd-43d4-817f-eda0c84d8990")
        Me.btnMailImages.Glyph = CType(resources.GetObject("btnMailImages.Glyph"), System.Drawing.Image)
        Me.btnMailImages.Id = 212
        Me.btnMailImages.Name = "btnMailImages"
        '
        'btnRecordEvent
        '
        Me.btnRecordEvent.Caption = "Log Event for Image(s)"
        Me.btnRecordEvent.CategoryGuid = New System.Guid("889556a6-c2fd-43d4-817f-eda0c84d8990")
        Me.btnRecordEvent.Id = 213
        Me.btnRecordEvent.Name = "btnRecordEvent"
        '
        'subLosslessJPEGtransforms
        '
        Me.subLosslessJPEGtransforms.Caption = "Lossless JPEG transforms"
        Me.subLosslessJPEGtransforms.CategoryGuid = New System.Guid("e8d13d66-449c-419a-94aa-9b986e2d0eec")
        Me.subLosslessJPEGtransforms.Id = 83
        Me.subLosslessJPEGtransforms.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnJPEGClockwise), New DevExpress.XtraBars.LinkPersistInfo(Me.btnJPEGCounterclockwise), New DevExpress.XtraBars.LinkPersistInfo(Me.btnJPEG180degrees), New DevExpress.XtraBars.LinkPersistInfo(Me.btnJPEGFlipHorizontal), New DevExpress.XtraBars.LinkPersistInfo(Me.btnJPEGFlipVertical), New DevExpress.XtraBars.LinkPersistInfo(Me.btnJPEGMatchOriginal, True)})
        Me.subLosslessJPEGtransforms.Name = "subLosslessJPEGtransforms"
        '
        'btnJPEGClockwise
        '
        Me.btnJPEGClockwise.Caption = "Rotate Clockwise"
        Me.btnJPEGClockwise.CategoryGuid = New System.Guid("3335cbbc-ce02-4f25-babd-76b735523632")
        Me.btnJPEGClockwise.Id = 84
        Me.btnJPEGClockwise.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.R)
        Me.btnJPEGClockwise.Name = "btnJPEGClockwise"
        Me.btnJPEGClockwise.Tag = "Clockwise"
        '
        'btnJPEGCounterclockwise
        '
        Me.btnJPEGCounterclockwise.Caption = "Rotate Counter-clockwise"
        Me.btnJPEGCounterclockwise.CategoryGuid = New System.Guid("3335cbbc-ce02-4f25-babd-76b735523632")
        Me.btnJPEGCounterclockwise.Id = 85
        Me.btnJPEGCounterclockwise.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.R)
        Me.btnJPEGCounterclockwise.Name = "btnJPEGCounterclockwise"
        Me.btnJPEGCounterclockwise.Tag = "Counter-Clockwise"
        '
        'btnJPEG180degrees
        '
        Me.btnJPEG180degrees.Caption = "Rotate 180 degrees"
        Me.btnJPEG180degrees.CategoryGuid = New System.Guid("3335cbbc-ce02-4f25-babd-76b735523632")
        Me.btnJPEG180degrees.Id = 86
        Me.btnJPEG180degrees.Name = "btnJPEG180degrees"
        Me.btnJPEG180degrees.Tag = "180"
        '
        'btnJPEGFlipHorizontal
        '
        Me.btnJPEGFlipHorizontal.Caption = "Flip Horizontally"
        Me.btnJPEGFlipHorizontal.CategoryGuid = New System.Guid("3335cbbc-ce02-4f25-babd-76b735523632")
        Me.btnJPEGFlipHorizontal.Id = 87
        Me.btnJPEGFlipHorizontal.Name = "btnJPEGFlipHorizontal"
        Me.btnJPEGFlipHorizontal.Tag = "Flip-Horizontal"
        '
        'btnJPEGFlipVertical
        '
        Me.btnJPEGFlipVertical.Caption = "Flip Vertically"
        Me.btnJPEGFlipVertical.CategoryGuid = New System.Guid("3335cbbc-ce02-4f25-babd-76b735523632")
        Me.btnJPEGFlipVertical.Id = 88
        Me.btnJPEGFlipVertical.Name = "btnJPEGFlipVertical"
        Me.btnJPEGFlipVertical.Tag = "Flip-Vertical"
        '
        'btnJPEGMatchOriginal
        '
        Me.btnJPEGMatchOriginal.Caption = "Rotate original to match Thumbnail"
        Me.btnJPEGMatchOriginal.CategoryGuid = New System.Guid("3335cbbc-ce02-4f25-babd-76b735523632")
        Me.btnJPEGMatchOriginal.Id = 89
        Me.btnJPEGMatchOriginal.Name = "btnJPEGMatchOriginal"
        Me.btnJPEGMatchOriginal.Tag = "Match-Original"
        '
        'btnShowPreviewwithonly4stopsofLight
        '
        Me.btnShowPreviewwithonly4stopsofLight.Caption = "Show Preview with only 4 stops of Light"
        Me.btnShowPreviewwithonly4stopsofLight.CategoryGuid = New System.Guid("889556a6-c2fd-43d4-817f-eda0c84d8990")
        Me.btnShowPreviewwithonly4stopsofLight.Id = 95
        Me.btnShowPreviewwithonly4stopsofLight.Name = "btnShowPreviewwithonly4stopsofLight"
        '
        'subTools
        '
        Me.subTools.Caption = "&Tools"
        Me.subTools.CategoryGuid = New System.Guid("e8d13d66-449c-419a-94aa-9b986e2d0eec")
        Me.subTools.Id = 98
        Me.subTools.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnFind), New DevExpress.XtraBars.LinkPersistInfo(Me.btnToolsDeliveryMemo, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnToolsTravelReturn), New DevExpress.XtraBars.LinkPersistInfo(Me.btnSubmitCopyright), New DevExpress.XtraBars.LinkPersistInfo(Me.btnCatalogOfflineMediaforArchiving), New DevExpress.XtraBars.LinkPersistInfo(Me.chkWatchImages), New DevExpress.XtraBars.LinkPersistInfo(Me.btnToolsOptions, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnToolsClearPreviewCache), New DevExpress.XtraBars.LinkPersistInfo(Me.subLaunchApplication)})
        Me.subTools.Name = "subTools"
        '
        'btnFind
        '
        Me.btnFind.Caption = "Find Images..."
        Me.btnFind.CategoryGuid = New System.Guid("76b997a6-8b17-4bc1-b99c-24350473e9be")
        Me.btnFind.Glyph = CType(resources.GetObject("btnFind.Glyph"), System.Drawing.Image)
        Me.btnFind.Hint = "Search for particular images"
        Me.btnFind.Id = 178
        Me.btnFind.Name = "btnFind"
        '
        'btnToolsDeliveryMemo
        '
        Me.btnToolsDeliveryMemo.Caption = "Prepare Delivery Memo..."
        Me.btnToolsDeliveryMemo.CategoryGuid = New System.Guid("76b997a6-8b17-4bc1-b99c-24350473e9be")
        Me.btnToolsDeliveryMemo.Hint = "Build MS Word delivery memo to accompany an image submission"
        Me.btnToolsDeliveryMemo.Id = 101
        Me.btnToolsDeliveryMemo.ImageIndex = 77
        Me.btnToolsDeliveryMemo.Name = "btnToolsDeliveryMemo"
        '
        'btnToolsTravelReturn
        '
        Me.btnToolsTravelReturn.Caption = "Travel && Return..."
        Me.btnToolsTravelReturn.CategoryGuid = New System.Guid("76b997a6-8b17-4bc1-b99c-24350473e9be")
        Me.btnToolsTravelReturn.Glyph = CType(resources.GetObject("btnToolsTravelReturn.Glyph"), System.Drawing.Image)
        Me.btnToolsTravelReturn.Hint = "Copy your File Cabinet stucture to your laptop or Return all your images from you" & _
            "r laptop to your File Cabinet"
        Me.btnToolsTravelReturn.Id = 102
        Me.btnToolsTravelReturn.Name = "btnToolsTravelReturn"
        '
        'btnSubmitCopyright
        '
        Me.btnSubmitCopyright.Caption = "Submit Images for Copyright..."
        Me.btnSubmitCopyright.Id = 294
        Me.btnSubmitCopyright.Name = "btnSubmitCopyright"
        '
        'btnCatalogOfflineMediaforArchiving
        '
        Me.btnCatalogOfflineMediaforArchiving.Caption = "Catalog Offline Media for Archiving ..."
        Me.btnCatalogOfflineMediaforArchiving.CategoryGuid = New System.Guid("76b997a6-8b17-4bc1-b99c-24350473e9be")
        Me.btnCatalogOfflineMediaforArchiving.Glyph = CType(resources.GetObject("btnCatalogOfflineMediaforArchiving.Glyph"), System.Drawing.Image)
        Me.btnCatalogOfflineMediaforArchiving.Hint = "Build a catalog with thumbnails of a removable media such as CD or DVD"
        Me.btnCatalogOfflineMediaforArchiving.Id = 103
        Me.btnCatalogOfflineMediaforArchiving.Name = "btnCatalogOfflineMediaforArchiving"
        '
        'chkWatchImages
        '
        Me.chkWatchImages.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.chkWatchImages.Caption = "Watch for Images (Wireless or Tethered)"
        Me.chkWatchImages.CategoryGuid = New System.Guid("76b997a6-8b17-4bc1-b99c-24350473e9be")
        Me.chkWatchImages.Hint = "Scan an existing folder for new images as they arrive"
        Me.chkWatchImages.Id = 241
        Me.chkWatchImages.Name = "chkWatchImages"
        '
        'btnToolsOptions
        '
        Me.btnToolsOptions.Caption = "&Options..."
        Me.btnToolsOptions.CategoryGuid = New System.Guid("76b997a6-8b17-4bc1-b99c-24350473e9be")
        Me.btnToolsOptions.Glyph = CType(resources.GetObject("btnToolsOptions.Glyph"), System.Drawing.Image)
        Me.btnToolsOptions.Hint = "Set DigitalPro Options"
        Me.btnToolsOptions.Id = 105
        Me.btnToolsOptions.Name = "btnToolsOptions"
        Me.btnToolsOptions.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'btnToolsClearPreviewCache
        '
        Me.btnToolsClearPreviewCache.Caption = "Clear Preview Cache"
        Me.btnToolsClearPreviewCache.CategoryGuid = New System.Guid("76b997a6-8b17-4bc1-b99c-24350473e9be")
        Me.btnToolsClearPreviewCache.Hint = "Clear all large previews and / or thumbnails created by DigitalPro"
        Me.btnToolsClearPreviewCache.Id = 107
        Me.btnToolsClearPreviewCache.Name = "btnToolsClearPreviewCache"
        '
        'subLaunchApplication
        '
        Me.subLaunchApplication.Caption = "Launch Application"
        Me.subLaunchApplication.Id = 265
        Me.subLaunchApplication.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnLaunchEditor1), New DevExpress.XtraBars.LinkPersistInfo(Me.btnLaunchEditor2), New DevExpress.XtraBars.LinkPersistInfo(Me.btnLaunchEditor3), New DevExpress.XtraBars.LinkPersistInfo(Me.btnLaunchEditor4)})
        Me.subLaunchApplication.Name = "subLaunchApplication"
        '
        'btnLaunchEditor1
        '
        Me.btnLaunchEditor1.Caption = "Editor 1"
        Me.btnLaunchEditor1.Id = 266
        Me.btnLaunchEditor1.Name = "btnLaunchEditor1"
        Me.btnLaunchEditor1.Tag = "1"
        '
        'btnLaunchEditor2
        '
        Me.btnLaunchEditor2.Caption = "Editor 2"
        Me.btnLaunchEditor2.Id = 267
        Me.btnLaunchEditor2.Name = "btnLaunchEditor2"
        Me.btnLaunchEditor2.Tag = "2"
        '
        'btnLaunchEditor3
        '
        Me.btnLaunchEditor3.Caption = "Editor 3"
        Me.btnLaunchEditor3.Id = 268
        Me.btnLaunchEditor3.Name = "btnLaunchEditor3"
        Me.btnLaunchEditor3.Tag = "3"
        '
        'btnLaunchEditor4
        '
        Me.btnLaunchEditor4.Caption = "Editor 4"
        Me.btnLaunchEditor4.Id = 269
        Me.btnLaunchEditor4.Name = "btnLaunchEditor4"
        Me.btnLaunchEditor4.Tag = "4"
        '
        'subCatalog
        '
        Me.subCatalog.Caption = "Catalog"
        Me.subCatalog.CategoryGuid = New System.Guid("e8d13d66-449c-419a-94aa-9b986e2d0eec")
        Me.subCatalog.Id = 224
        Me.subCatalog.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnFind), New DevExpress.XtraBars.LinkPersistInfo(Me.subReports), New DevExpress.XtraBars.LinkPersistInfo(Me.subUtilities), New DevExpress.XtraBars.LinkPersistInfo(Me.subCatalogImport), New DevExpress.XtraBars.LinkPersistInfo(Me.btnCatalogOfflineMediaforArchiving, True)})
        Me.subCatalog.Name = "subCatalog"
        '
        'subReports
        '
        Me.subReports.Caption = "Reports"
        Me.subReports.CategoryGuid = New System.Guid("8c6b14c9-00eb-499a-bfc0-463e7c869dc0")
        Me.subReports.Hint = "Run reports of your images, submissions or sales"
        Me.subReports.Id = 231
        Me.subReports.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnReportEvents), New DevExpress.XtraBars.LinkPersistInfo(Me.btnReportEventList), New DevExpress.XtraBars.LinkPersistInfo(Me.btnReportKeywords, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnReportCategories), New DevExpress.XtraBars.LinkPersistInfo(Me.btnReportImageDesign, True)})
        Me.subReports.Name = "subReports"
        '
        'btnReportEvents
        '
        Me.btnReportEvents.Caption = "Event / Image Log Report"
        Me.btnReportEvents.CategoryGuid = New System.Guid("3e68a1f1-2d09-4fe2-8f52-baa6ce55de19")
        Me.btnReportEvents.Id = 230
        Me.btnReportEvents.Name = "btnReportEvents"
        '
        'btnReportEventList
        '
        Me.btnReportEventList.Caption = "Submissions && Other Lists of Events"
        Me.btnReportEventList.CategoryGuid = New System.Guid("3e68a1f1-2d09-4fe2-8f52-baa6ce55de19")
        Me.btnReportEventList.Id = 232
        Me.btnReportEventList.Name = "btnReportEventList"
        '
        'btnReportKeywords
        '
        Me.btnReportKeywords.Caption = "Print Keyword List"
        Me.btnReportKeywords.CategoryGuid = New System.Guid("3e68a1f1-2d09-4fe2-8f52-baa6ce55de19")
        Me.btnReportKeywords.Id = 246
        Me.btnReportKeywords.Name = "btnReportKeywords"
        '
        'btnReportCategories
        '
        Me.btnReportCategories.Caption = "Print Category List"
        Me.btnReportCategories.CategoryGuid = New System.Guid("3e68a1f1-2d09-4fe2-8f52-baa6ce55de19")
        Me.btnReportCategories.Id = 247
        Me.btnReportCategories.Name = "btnReportCategories"
        '
        'btnReportImageDesign
        '
        Me.btnReportImageDesign.Caption = "Custom Design Image Report..."
        Me.btnReportImageDesign.Id = 264
        Me.btnReportImageDesign.Name = "btnReportImageDesign"
        '
        'subUtilities
        '
        Me.subUtilities.Caption = "Utilities"
        Me.subUtilities.CategoryGuid = New System.Guid("8c6b14c9-00eb-499a-bfc0-463e7c869dc0")
        Me.subUtilities.Hint = "Catalog (Database) Maintenance utilities"
        Me.subUtilities.Id = 225
        Me.subUtilities.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.mnuDBCompact), New DevExpress.XtraBars.LinkPersistInfo(Me.btnCatalogUtilitiesOrphans), New DevExpress.XtraBars.LinkPersistInfo(Me.btnUpgradeCatalog), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuDBBackup, True), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuDBRestore)})
        Me.subUtilities.Name = "subUtilities"
        '
        'mnuDBCompact
        '
        Me.mnuDBCompact.Caption = "Compact && Repair Catalog Database"
        Me.mnuDBCompact.CategoryGuid = New System.Guid("140f6339-216d-41e0-8b5f-45c90121c12e")
        Me.mnuDBCompact.Glyph = CType(resources.GetObject("mnuDBCompact.Glyph"), System.Drawing.Image)
        Me.mnuDBCompact.Id = 226
        Me.mnuDBCompact.Name = "mnuDBCompact"
        '
        'btnCatalogUtilitiesOrphans
        '
        Me.btnCatalogUtilitiesOrphans.Caption = "Remove / Move Orphaned Entries"
        Me.btnCatalogUtilitiesOrphans.CategoryGuid = New System.Guid("140f6339-216d-41e0-8b5f-45c90121c12e")
        Me.btnCatalogUtilitiesOrphans.Id = 249
        Me.btnCatalogUtilitiesOrphans.Name = "btnCatalogUtilitiesOrphans"
        '
        'btnUpgradeCatalog
        '
        Me.btnUpgradeCatalog.Caption = "Update Catalog to Current Version"
        Me.btnUpgradeCatalog.CategoryGuid = New System.Guid("140f6339-216d-41e0-8b5f-45c90121c12e")
        Me.btnUpgradeCatalog.Id = 279
        Me.btnUpgradeCatalog.Name = "btnUpgradeCatalog"
        '
        'mnuDBBackup
        '
        Me.mnuDBBackup.Caption = "Backup Catalog Database..."
        Me.mnuDBBackup.CategoryGuid = New System.Guid("140f6339-216d-41e0-8b5f-45c90121c12e")
        Me.mnuDBBackup.Id = 227
        Me.mnuDBBackup.Name = "mnuDBBackup"
        '
        'mnuDBRestore
        '
        Me.mnuDBRestore.Caption = "Restore Catalog Database..."
        Me.mnuDBRestore.CategoryGuid = New System.Guid("140f6339-216d-41e0-8b5f-45c90121c12e")
        Me.mnuDBRestore.Id = 228
        Me.mnuDBRestore.Name = "mnuDBRestore"
        '
        'subCatalogImport
        '
        Me.subCatalogImport.Caption = "Import"
        Me.subCatalogImport.CategoryGuid = New System.Guid("e8d13d66-449c-419a-94aa-9b986e2d0eec")
        Me.subCatalogImport.Hint = "Import an existing keyword list"
        Me.subCatalogImport.Id = 245
        Me.subCatalogImport.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnImportKeywords), New DevExpress.XtraBars.LinkPersistInfo(Me.btnImportCategories)})
        Me.subCatalogImport.Name = "subCatalogImport"
        '
        'btnImportKeywords
        '
        Me.btnImportKeywords.Caption = "Import Keyword File"
        Me.btnImportKeywords.CategoryGuid = New System.Guid("6a05b7ed-10e7-4559-bb80-a75bfb512b98")
        Me.btnImportKeywords.Id = 243
        Me.btnImportKeywords.Name = "btnImportKeywords"
        '
        'btnImportCategories
        '
        Me.btnImportCategories.Caption = "Import Category File"
        Me.btnImportCategories.CategoryGuid = New System.Guid("6a05b7ed-10e7-4559-bb80-a75bfb512b98")
        Me.btnImportCategories.Id = 244
        Me.btnImportCategories.Name = "btnImportCategories"
        '
        'subWebSites
        '
        Me.subWebSites.Caption = "&Web Sites"
        Me.subWebSites.CategoryGuid = New System.Guid("e8d13d66-449c-419a-94aa-9b986e2d0eec")
        Me.subWebSites.Id = 108
        Me.subWebSites.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnDigitalProProductPage), New DevExpress.XtraBars.LinkPersistInfo(Me.btnDigitalProSupportResources), New DevExpress.XtraBars.LinkPersistInfo(Me.btnWildlifeResearchPhotography, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnZalbeZaLLC), New DevExpress.XtraBars.LinkPersistInfo(Me.btnObviDex), New DevExpress.XtraBars.LinkPersistInfo(Me.btnNikonUSATechSupportSite), New DevExpress.XtraBars.LinkPersistInfo(Me.btnwwwnikondigitalorg, True)})
        Me.subWebSites.Name = "subWebSites"
        '
        'btnDigitalProProductPage
        '
        Me.btnDigitalProProductPage.Caption = "DigitalPro Product Page"
        Me.btnDigitalProProductPage.CategoryGuid = New System.Guid("9a6ef3e5-e363-4d38-98f2-953e1f83f73e")
        Me.btnDigitalProProductPage.Id = 109
        Me.btnDigitalProProductPage.Name = "btnDigitalProProductPage"
        Me.btnDigitalProProductPage.Tag = "http://www.zalbeza.com/dp"
        '
        'btnDigitalProSupportResources
        '
        Me.btnDigitalProSupportResources.Caption = "DigitalPro Support Resources"
        Me.btnDigitalProSupportResources.CategoryGuid = New System.Guid("9a6ef3e5-e363-4d38-98f2-953e1f83f73e")
        Me.btnDigitalProSupportResources.Id = 110
        Me.btnDigitalProSupportResources.Name = "btnDigitalProSupportResources"
        Me.btnDigitalProSupportResources.Tag = "http://www.zalbeza.com/tt/index.php"
        '
        'btnWildlifeResearchPhotography
        '
        Me.btnWildlifeResearchPhotography.Caption = "Wildlife Research Photography"
        Me.btnWildlifeResearchPhotography.CategoryGuid = New System.Guid("9a6ef3e5-e363-4d38-98f2-953e1f83f73e")
        Me.btnWildlifeResearchPhotography.Glyph = CType(resources.GetObject("btnWildlifeResearchPhotography.Glyph"), System.Drawing.Image)
        Me.btnWildlifeResearchPhotography.Id = 111
        Me.btnWildlifeResearchPhotography.Name = "btnWildlifeResearchPhotography"
        Me.btnWildlifeResearchPhotography.Tag = "http://www.draveno.com"
        '
        'btnZalbeZaLLC
        '
        Me.btnZalbeZaLLC.Caption = "ZalbeZa LLC"
        Me.btnZalbeZaLLC.CategoryGuid = New System.Guid("9a6ef3e5-e363-4d38-98f2-953e1f83f73e")
        Me.btnZalbeZaLLC.Id = 112
        Me.btnZalbeZaLLC.Name = "btnZalbeZaLLC"
        Me.btnZalbeZaLLC.Tag = "http://www.zalbeza.com"
        '
        'btnObviDex
        '
        Me.btnObviDex.Caption = "ObviDex"
        Me.btnObviDex.CategoryGuid = New System.Guid("9a6ef3e5-e363-4d38-98f2-953e1f83f73e")
        Me.btnObviDex.Id = 113
        Me.btnObviDex.Name = "btnObviDex"
        Me.btnObviDex.Tag = "http://www.obvidex.com"
        '
        'btnNikonUSATechSupportSite
        '
        Me.btnNikonUSATechSupportSite.Caption = "Nikon USA Tech Support Site"
        Me.btnNikonUSATechSupportSite.CategoryGuid = New System.Guid("9a6ef3e5-e363-4d38-98f2-953e1f83f73e")
        Me.btnNikonUSATechSupportSite.Id = 114
        Me.btnNikonUSATechSupportSite.ImageIndex = 78
        Me.btnNikonUSATechSupportSite.Name = "btnNikonUSATechSupportSite"
        Me.btnNikonUSATechSupportSite.Tag = "http://www.nikontechusa.com"
        '
        'btnwwwnikondigitalorg
        '
        Me.btnwwwnikondigitalorg.Caption = "www.nikondigital.org"
        Me.btnwwwnikondigitalorg.CategoryGuid = New System.Guid("9a6ef3e5-e363-4d38-98f2-953e1f83f73e")
        Me.btnwwwnikondigitalorg.Id = 116
        Me.btnwwwnikondigitalorg.Name = "btnwwwnikondigitalorg"
        Me.btnwwwnikondigitalorg.Tag = "http://www.nikondigital.org"
        '
        'subWindow
        '
        Me.subWindow.Caption = "Window"
        Me.subWindow.CategoryGuid = New System.Guid("e8d13d66-449c-419a-94aa-9b986e2d0eec")
        Me.subWindow.Id = 117
        Me.subWindow.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.subWindowList, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnWindowLoad), New DevExpress.XtraBars.LinkPersistInfo(Me.btnWindowSave), New DevExpress.XtraBars.LinkPersistInfo(Me.btnWindowSaveAsDefault, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnWindowResetUser), New DevExpress.XtraBars.LinkPersistInfo(Me.btnWindowReset)})
        Me.subWindow.Name = "subWindow"
        '
        'subWindowList
        '
        Me.subWindowList.Caption = "Show / Hide Windows"
        Me.subWindowList.CategoryGuid = New System.Guid("9b2eb818-f330-4c4d-884c-91fcb4e3095b")
        Me.subWindowList.Id = 184
        Me.subWindowList.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnWindowImageInfo), New DevExpress.XtraBars.LinkPersistInfo(Me.btnWindowHistogram), New DevExpress.XtraBars.LinkPersistInfo(Me.btnWindowCategories, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnWindowKeywords), New DevExpress.XtraBars.LinkPersistInfo(Me.btnWindowPreview, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnWindowSBS), New DevExpress.XtraBars.LinkPersistInfo(Me.btnWindowFC, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnWindowProjects), New DevExpress.XtraBars.LinkPersistInfo(Me.btnWindowLightTable)})
        Me.subWindowList.Name = "subWindowList"
        '
        'btnWindowImageInfo
        '
        Me.btnWindowImageInfo.Caption = "Image Info Window"
        Me.btnWindowImageInfo.CategoryGuid = New System.Guid("e563fa21-8c45-4244-be38-b661c006d8e6")
        Me.btnWindowImageInfo.Id = 270
        Me.btnWindowImageInfo.Name = "btnWindowImageInfo"
        '
        'btnWindowHistogram
        '
        Me.btnWindowHistogram.Caption = "Image Histogram"
        Me.btnWindowHistogram.Id = 278
        Me.btnWindowHistogram.Name = "btnWindowHistogram"
        '
        'btnWindowCategories
        '
        Me.btnWindowCategories.Caption = "Categories Window"
        Me.btnWindowCategories.CategoryGuid = New System.Guid("e563fa21-8c45-4244-be38-b661c006d8e6")
        Me.btnWindowCategories.Id = 271
        Me.btnWindowCategories.Name = "btnWindowCategories"
        '
        'btnWindowKeywords
        '
        Me.btnWindowKeywords.Caption = "Keyword Window"
        Me.btnWindowKeywords.CategoryGuid = New System.Guid("e563fa21-8c45-4244-be38-b661c006d8e6")
        Me.btnWindowKeywords.Id = 272
        Me.btnWindowKeywords.Name = "btnWindowKeywords"
        '
        'btnWindowPreview
        '
        Me.btnWindowPreview.Caption = "Preview Window"
        Me.btnWindowPreview.CategoryGuid = New System.Guid("e563fa21-8c45-4244-be38-b661c006d8e6")
        Me.btnWindowPreview.Glyph = CType(resources.GetObject("btnWindowPreview.Glyph"), System.Drawing.Image)
        Me.btnWindowPreview.Id = 273
        Me.btnWindowPreview.Name = "btnWindowPreview"
        '
        'btnWindowSBS
        '
        Me.btnWindowSBS.Caption = "Side by Side Preview Window"
        Me.btnWindowSBS.CategoryGuid = New System.Guid("e563fa21-8c45-4244-be38-b661c006d8e6")
        Me.btnWindowSBS.Id = 274
        Me.btnWindowSBS.Name = "btnWindowSBS"
        '
        'btnWindowFC
        '
        Me.btnWindowFC.Caption = "File Cabinet Window"
        Me.btnWindowFC.CategoryGuid = New System.Guid("e563fa21-8c45-4244-be38-b661c006d8e6")
        Me.btnWindowFC.Id = 275
        Me.btnWindowFC.Name = "btnWindowFC"
        '
        'btnWindowProjects
        '
        Me.btnWindowProjects.Caption = "Project Window"
        Me.btnWindowProjects.CategoryGuid = New System.Guid("e563fa21-8c45-4244-be38-b661c006d8e6")
        Me.btnWindowProjects.Id = 276
        Me.btnWindowProjects.Name = "btnWindowProjects"
        '
        'btnWindowLightTable
        '
        Me.btnWindowLightTable.Caption = "Light Table Window"
        Me.btnWindowLightTable.CategoryGuid = New System.Guid("e563fa21-8c45-4244-be38-b661c006d8e6")
        Me.btnWindowLightTable.Id = 277
        Me.btnWindowLightTable.Name = "btnWindowLightTable"
        '
        'btnWindowLoad
        '
        Me.btnWindowLoad.Caption = "Load DigitalPro Layout..."
        Me.btnWindowLoad.CategoryGuid = New System.Guid("9b2eb818-f330-4c4d-884c-91fcb4e3095b")
        Me.btnWindowLoad.Hint = "Load a saved window layout to customize your screen and workflow"
        Me.btnWindowLoad.Id = 163
        Me.btnWindowLoad.Name = "btnWindowLoad"
        '
        'btnWindowSave
        '
        Me.btnWindowSave.Caption = "Save DigitalPro Layout..."
        Me.btnWindowSave.CategoryGuid = New System.Guid("9b2eb818-f330-4c4d-884c-91fcb4e3095b")
        Me.btnWindowSave.Hint = "Save the current window layout for future recall"
        Me.btnWindowSave.Id = 162
        Me.btnWindowSave.Name = "btnWindowSave"
        '
        'btnWindowSaveAsDefault
        '
        Me.btnWindowSaveAsDefault.Caption = "Save Current Layout as User Default"
        Me.btnWindowSaveAsDefault.CategoryGuid = New System.Guid("9b2eb818-f330-4c4d-884c-91fcb4e3095b")
        Me.btnWindowSaveAsDefault.Hint = "Save your current window layout as the default for when DigitalPro is started"
        Me.btnWindowSaveAsDefault.Id = 183
        Me.btnWindowSaveAsDefault.Name = "btnWindowSaveAsDefault"
        '
        'btnWindowResetUser
        '
        Me.btnWindowResetUser.Caption = "Reset to User Default Layout"
        Me.btnWindowResetUser.CategoryGuid = New System.Guid("9b2eb818-f330-4c4d-884c-91fcb4e3095b")
        Me.btnWindowResetUser.Hint = "Restore your current window layout to your saved User Default Layout"
        Me.btnWindowResetUser.Id = 188
        Me.btnWindowResetUser.Name = "btnWindowResetUser"
        '
        'btnWindowReset
        '
        Me.btnWindowReset.Caption = "Reset to Software Default Layout"
        Me.btnWindowReset.CategoryGuid = New System.Guid("9b2eb818-f330-4c4d-884c-91fcb4e3095b")
        Me.btnWindowReset.Hint = "Restore your current window layout to the DigitalPro default layout"
        Me.btnWindowReset.Id = 158
        Me.btnWindowReset.Name = "btnWindowReset"
        '
        'subHelp
        '
        Me.subHelp.Caption = "&Help"
    End Sub

End Class
End Namespace
