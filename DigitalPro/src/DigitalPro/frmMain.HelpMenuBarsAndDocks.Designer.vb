Namespace DigitalPro
Partial Friend Class frmMain
    Inherits DevExpress.XtraEditors.XtraForm

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart4()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
        '
        'subHelp
        '
        Me.subHelp.CategoryGuid = New System.Guid("e8d13d66-449c-419a-94aa-9b986e2d0eec")
        Me.subHelp.Id = 123
        Me.subHelp.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnHelpContents), New DevExpress.XtraBars.LinkPersistInfo(Me.btnHelpIndex), New DevExpress.XtraBars.LinkPersistInfo(Me.barVideoMenu), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuGettingStartedPDF, True), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuUserGuidePDF), New DevExpress.XtraBars.LinkPersistInfo(Me.btnHelpReadMe, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnIHAVELOSTIMAGESONMYCARD, True), New DevExpress.XtraBars.LinkPersistInfo(Me.NaturePhotoResources, True), New DevExpress.XtraBars.LinkPersistInfo(Me.EditorialPhotoResources), New DevExpress.XtraBars.LinkPersistInfo(Me.EventPhotoResources), New DevExpress.XtraBars.LinkPersistInfo(Me.SportsPhotoResources), New DevExpress.XtraBars.LinkPersistInfo(Me.btnHelpCheckUpdates, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnHelpPurchase), New DevExpress.XtraBars.LinkPersistInfo(Me.btnHelpAbout)})
        Me.subHelp.Name = "subHelp"
        '
        'btnHelpContents
        '
        Me.btnHelpContents.Caption = "Contents..."
        Me.btnHelpContents.CategoryGuid = New System.Guid("7b94475c-a6ea-4b87-b630-7a5ecdd415f5")
        Me.btnHelpContents.Glyph = CType(resources.GetObject("btnHelpContents.Glyph"), System.Drawing.Image)
        Me.btnHelpContents.Id = 124
        Me.btnHelpContents.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.F1)
        Me.btnHelpContents.Name = "btnHelpContents"
        '
        'btnHelpIndex
        '
        Me.btnHelpIndex.Caption = "Index..."
        Me.btnHelpIndex.CategoryGuid = New System.Guid("7b94475c-a6ea-4b87-b630-7a5ecdd415f5")
        Me.btnHelpIndex.Id = 260
        Me.btnHelpIndex.ImageIndex = 5
        Me.btnHelpIndex.ItemShortcut = New DevExpress.XtraBars.BarShortcut((CType((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.F1), System.Windows.Forms.Keys)))
        Me.btnHelpIndex.Name = "btnHelpIndex"
        '
        'barVideoMenu
        '
        Me.barVideoMenu.Caption = "Online Video Tutorials"
        Me.barVideoMenu.CategoryGuid = New System.Guid("e8d13d66-449c-419a-94aa-9b986e2d0eec")
        Me.barVideoMenu.Id = 290
        Me.barVideoMenu.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnVideosOptions), New DevExpress.XtraBars.LinkPersistInfo(Me.btnVideosCardLoading), New DevExpress.XtraBars.LinkPersistInfo(Me.btnVideosLayout), New DevExpress.XtraBars.LinkPersistInfo(Me.btnVideosEditingImages), New DevExpress.XtraBars.LinkPersistInfo(Me.btnVideosImageFiling), New DevExpress.XtraBars.LinkPersistInfo(Me.btnVideosPublish), New DevExpress.XtraBars.LinkPersistInfo(Me.btnVideosImageFinish)})
        Me.barVideoMenu.Name = "barVideoMenu"
        '
        'btnVideosOptions
        '
        Me.btnVideosOptions.Caption = "DigitalPro Basic Setup..."
        Me.btnVideosOptions.CategoryGuid = New System.Guid("26edc70c-ecf4-459f-9782-04683b663e6f")
        Me.btnVideosOptions.Id = 192
        Me.btnVideosOptions.Name = "btnVideosOptions"
        '
        'btnVideosCardLoading
        '
        Me.btnVideosCardLoading.Caption = "Card / Image UpLoading..."
        Me.btnVideosCardLoading.CategoryGuid = New System.Guid("26edc70c-ecf4-459f-9782-04683b663e6f")
        Me.btnVideosCardLoading.Id = 193
        Me.btnVideosCardLoading.Name = "btnVideosCardLoading"
        '
        'btnVideosLayout
        '
        Me.btnVideosLayout.Caption = "Image Viewing..."
        Me.btnVideosLayout.CategoryGuid = New System.Guid("26edc70c-ecf4-459f-9782-04683b663e6f")
        Me.btnVideosLayout.Id = 191
        Me.btnVideosLayout.Name = "btnVideosLayout"
        '
        'btnVideosEditingImages
        '
        Me.btnVideosEditingImages.Caption = "Image Editing..."
        Me.btnVideosEditingImages.CategoryGuid = New System.Guid("26edc70c-ecf4-459f-9782-04683b663e6f")
        Me.btnVideosEditingImages.Id = 195
        Me.btnVideosEditingImages.Name = "btnVideosEditingImages"
        '
        'btnVideosImageFiling
        '
        Me.btnVideosImageFiling.Caption = "Image Filing..."
        Me.btnVideosImageFiling.CategoryGuid = New System.Guid("26edc70c-ecf4-459f-9782-04683b663e6f")
        Me.btnVideosImageFiling.Id = 196
        Me.btnVideosImageFiling.Name = "btnVideosImageFiling"
        '
        'btnVideosPublish
        '
        Me.btnVideosPublish.Caption = "Image Submission..."
        Me.btnVideosPublish.CategoryGuid = New System.Guid("26edc70c-ecf4-459f-9782-04683b663e6f")
        Me.btnVideosPublish.Id = 199
        Me.btnVideosPublish.Name = "btnVideosPublish"
        '
        'btnVideosImageFinish
        '
        Me.btnVideosImageFinish.Caption = "Finishing your Images..."
        Me.btnVideosImageFinish.CategoryGuid = New System.Guid("26edc70c-ecf4-459f-9782-04683b663e6f")
        Me.btnVideosImageFinish.Id = 197
        Me.btnVideosImageFinish.Name = "btnVideosImageFinish"
        '
        'mnuGettingStartedPDF
        '
        Me.mnuGettingStartedPDF.Caption = "Printable Getting Started Guide PDF"
        Me.mnuGettingStartedPDF.CategoryGuid = New System.Guid("7b94475c-a6ea-4b87-b630-7a5ecdd415f5")
        Me.mnuGettingStartedPDF.Id = 238
        Me.mnuGettingStartedPDF.Name = "mnuGettingStartedPDF"
        '
        'mnuUserGuidePDF
        '
        Me.mnuUserGuidePDF.Caption = "Printable User's Guide PDF"
        Me.mnuUserGuidePDF.CategoryGuid = New System.Guid("7b94475c-a6ea-4b87-b630-7a5ecdd415f5")
        Me.mnuUserGuidePDF.Id = 239
        Me.mnuUserGuidePDF.Name = "mnuUserGuidePDF"
        '
        'btnHelpReadMe
        '
        Me.btnHelpReadMe.Caption = "Read Me..."
        Me.btnHelpReadMe.CategoryGuid = New System.Guid("7b94475c-a6ea-4b87-b630-7a5ecdd415f5")
        Me.btnHelpReadMe.Glyph = CType(resources.GetObject("btnHelpReadMe.Glyph"), System.Drawing.Image)
        Me.btnHelpReadMe.Id = 126
        Me.btnHelpReadMe.Name = "btnHelpReadMe"
        '
        'btnIHAVELOSTIMAGESONMYCARD
        '
        Me.btnIHAVELOSTIMAGESONMYCARD.Caption = "I HAVE LOST IMAGES ON MY CARD!"
        Me.btnIHAVELOSTIMAGESONMYCARD.CategoryGuid = New System.Guid("7b94475c-a6ea-4b87-b630-7a5ecdd415f5")
        Me.btnIHAVELOSTIMAGESONMYCARD.Glyph = CType(resources.GetObject("btnIHAVELOSTIMAGESONMYCARD.Glyph"), System.Drawing.Image)
        Me.btnIHAVELOSTIMAGESONMYCARD.Id = 128
        Me.btnIHAVELOSTIMAGESONMYCARD.Name = "btnIHAVELOSTIMAGESONMYCARD"
        Me.btnIHAVELOSTIMAGESONMYCARD.Tag = "http://www.photo-rescue.example/products/rescue/photorescue.htm"
        '
        'NaturePhotoResources
        '
        Me.NaturePhotoResources.Caption = "Nature Photo Resources"
        Me.NaturePhotoResources.CategoryGuid = New System.Guid("7b94475c-a6ea-4b87-b630-7a5ecdd415f5")
        Me.NaturePhotoResources.Id = 200
        Me.NaturePhotoResources.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnBirdFilingGuidelines), New DevExpress.XtraBars.LinkPersistInfo(Me.btnHelpMammals)})
        Me.NaturePhotoResources.Name = "NaturePhotoResources"
        '
        'btnBirdFilingGuidelines
        '
        Me.btnBirdFilingGuidelines.Caption = "Bird Filing Guidelines"
        Me.btnBirdFilingGuidelines.CategoryGuid = New System.Guid("3ac1d31a-519e-4781-b688-eb38a3fb2d0c")
        Me.btnBirdFilingGuidelines.Id = 129
        Me.btnBirdFilingGuidelines.ImageIndex = 13
        Me.btnBirdFilingGuidelines.Name = "btnBirdFilingGuidelines"
        '
        'btnHelpMammals
        '
        Me.btnHelpMammals.Caption = "Mammal Filing Guidelines"
        Me.btnHelpMammals.CategoryGuid = New System.Guid("3ac1d31a-519e-4781-b688-eb38a3fb2d0c")
        Me.btnHelpMammals.Id = 130
        Me.btnHelpMammals.ImageIndex = 9
        Me.btnHelpMammals.Name = "btnHelpMammals"
        '
        'EditorialPhotoResources
        '
        Me.EditorialPhotoResources.Caption = "Editorial Photo Resources"
        Me.EditorialPhotoResources.CategoryGuid = New System.Guid("7b94475c-a6ea-4b87-b630-7a5ecdd415f5")
        Me.EditorialPhotoResources.Id = 201
        Me.EditorialPhotoResources.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.EditorialResources)})
        Me.EditorialPhotoResources.Name = "EditorialPhotoResources"
        '
        'EditorialResources
        '
        Me.EditorialResources.Caption = "Editorial Resource List"
        Me.EditorialResources.CategoryGuid = New System.Guid("916ccd48-bb25-425a-8b4f-fb1a81827b0c")
        Me.EditorialResources.Id = 203
        Me.EditorialResources.Name = "EditorialResources"
        Me.EditorialResources.Strings.AddRange(New Object() {"IPTC -- IPTC Subject Codes", "EP -- Editorial Photography Website", "PL -- Suggested Pricing Guidelines for Editorial Photographs", "NPPA -- National Press Photographers Association Website", "AP -- Associated Press Caption Guidelines"})
        '
        'EventPhotoResources
        '
        Me.EventPhotoResources.Caption = "Event / Social Photo Resources"
        Me.EventPhotoResources.CategoryGuid = New System.Guid("7b94475c-a6ea-4b87-b630-7a5ecdd415f5")
        Me.EventPhotoResources.Id = 205
        Me.EventPhotoResources.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.EventResources)})
        Me.EventPhotoResources.Name = "EventPhotoResources"
        '
        'EventResources
        '
        Me.EventResources.Caption = "Event Photo Resources List"
        Me.EventResources.CategoryGuid = New System.Guid("916ccd48-bb25-425a-8b4f-fb1a81827b0c")
        Me.EventResources.Id = 209
        Me.EventResources.Name = "EventResources"
        Me.EventResources.Strings.AddRange(New Object() {"Wedding & Portrait Photographers International", "Rangefinder Magazine"})
        '
        'SportsPhotoResources
        '
        Me.SportsPhotoResources.Caption = "Sports Photo Resources"
        Me.SportsPhotoResources.CategoryGuid = New System.Guid("7b94475c-a6ea-4b87-b630-7a5ecdd415f5")
        Me.SportsPhotoResources.Id = 207
        Me.SportsPhotoResources.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.SportsResources)})
        Me.SportsPhotoResources.Name = "SportsPhotoResources"
        '
        'SportsResources
        '
        Me.SportsResources.Caption = "Sports Photo Resource List"
        Me.SportsResources.CategoryGuid = New System.Guid("916ccd48-bb25-425a-8b4f-fb1a81827b0c")
        Me.SportsResources.Id = 210
        Me.SportsResources.Name = "SportsResources"
        Me.SportsResources.Strings.AddRange(New Object() {"Sports Shooter Web site"})
        '
        'btnHelpCheckUpdates
        '
        Me.btnHelpCheckUpdates.Caption = "Check for Updates..."
        Me.btnHelpCheckUpdates.CategoryGuid = New System.Guid("7b94475c-a6ea-4b87-b630-7a5ecdd415f5")
        Me.btnHelpCheckUpdates.Hint = "Checks to see if a newer version of DigitalPro has been released."
        Me.btnHelpCheckUpdates.Id = 250
        Me.btnHelpCheckUpdates.Name = "btnHelpCheckUpdates"
        '
        'btnHelpPurchase
        '
        Me.btnHelpPurchase.Caption = "Purchase DigitalPro..."
        Me.btnHelpPurchase.CategoryGuid = New System.Guid("7b94475c-a6ea-4b87-b630-7a5ecdd415f5")
        Me.btnHelpPurchase.Id = 285
        Me.btnHelpPurchase.Name = "btnHelpPurchase"
        '
        'btnHelpAbout
        '
        Me.btnHelpAbout.Caption = "About..."
        Me.btnHelpAbout.CategoryGuid = New System.Guid("7b94475c-a6ea-4b87-b630-7a5ecdd415f5")
        Me.btnHelpAbout.Id = 263
        Me.btnHelpAbout.ImageIndex = 62
        Me.btnHelpAbout.Name = "btnHelpAbout"
        '
        'barStatusBar
        '
        Me.barStatusBar.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.barStatusBar.BarName = "Status Bar"
        Me.barStatusBar.CanDockStyle = DevExpress.XtraBars.BarCanDockStyle.Bottom
        Me.barStatusBar.DockCol = 0
        Me.barStatusBar.DockRow = 0
        Me.barStatusBar.DockStyle = DevExpress.XtraBars.BarDockStyle.Bottom
        Me.barStatusBar.FloatLocation = New System.Drawing.Point(0, 644)
        Me.barStatusBar.FloatSize = New System.Drawing.Size(300, 25)
        Me.barStatusBar.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.LeftStatus), New DevExpress.XtraBars.LinkPersistInfo(Me.StatusCenter), New DevExpress.XtraBars.LinkPersistInfo(Me.StatusRight)})
        Me.barStatusBar.OptionsBar.AllowQuickCustomization = False
        Me.barStatusBar.OptionsBar.DisableCustomization = True
        Me.barStatusBar.OptionsBar.DrawDragBorder = False
        Me.barStatusBar.OptionsBar.RotateWhenVertical = False
        Me.barStatusBar.OptionsBar.UseWholeRow = True
        Me.barStatusBar.Text = "Status Bar"
        '
        'LeftStatus
        '
        Me.LeftStatus.Caption = "Status && Progress"
        Me.LeftStatus.CategoryGuid = New System.Guid("afc34e58-0b6b-4dfe-95ba-707c6a9d6d03")
        Me.LeftStatus.Id = 141
        Me.LeftStatus.LeftIndent = 10
        Me.LeftStatus.Name = "LeftStatus"
        Me.LeftStatus.RightIndent = 10
        Me.LeftStatus.TextAlignment = System.Drawing.StringAlignment.Near
        '
        'StatusCenter
        '
        Me.StatusCenter.AutoSize = DevExpress.XtraBars.BarStaticItemSize.Spring
        Me.StatusCenter.Caption = "Loading Image"
        Me.StatusCenter.CategoryGuid = New System.Guid("afc34e58-0b6b-4dfe-95ba-707c6a9d6d03")
        Me.StatusCenter.Id = 142
        Me.StatusCenter.LeftIndent = 10
        Me.StatusCenter.Name = "StatusCenter"
        Me.StatusCenter.RightIndent = 10
        Me.StatusCenter.TextAlignment = System.Drawing.StringAlignment.Near
        Me.StatusCenter.Width = 32
        '
        'StatusRight
        '
        Me.StatusRight.Caption = "Eyedropper"
        Me.StatusRight.CategoryGuid = New System.Guid("afc34e58-0b6b-4dfe-95ba-707c6a9d6d03")
        Me.StatusRight.Id = 143
        Me.StatusRight.LeftIndent = 10
        Me.StatusRight.Name = "StatusRight"
        Me.StatusRight.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.Caption
        Me.StatusRight.RightIndent = 10
        Me.StatusRight.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'barDigitalPro
        '
        Me.barDigitalPro.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.barDigitalPro.BarName = "DigitalPro Toolbar"
        Me.barDigitalPro.DockCol = 0
        Me.barDigitalPro.DockRow = 1
        Me.barDigitalPro.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.barDigitalPro.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnLoadCardLarge, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnSubmitImagesLarge, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPrintProofSheetLarge, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnEXIFInfo, True), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.btnViewSlideshow, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(Me.btnFindLarge, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnFileImagesLarge, True), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.listRecentFolders, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph)})
        Me.barDigitalPro.OptionsBar.DrawSizeGrip = True
        Me.barDigitalPro.OptionsBar.UseWholeRow = True
        Me.barDigitalPro.Text = "DigitalPro Toolbar"
        '
        'btnLoadCardLarge
        '
        Me.btnLoadCardLarge.Caption = "Load Card"
        Me.btnLoadCardLarge.CategoryGuid = New System.Guid("a655456d-b214-4366-b304-9d1f2a319506")
        Me.btnLoadCardLarge.Description = "Load images from your digital film card or portable storage device"
        Me.btnLoadCardLarge.Glyph = CType(resources.GetObject("btnLoadCardLarge.Glyph"), System.Drawing.Image)
        Me.btnLoadCardLarge.Hint = "Load images from a digital film card or portable storage device"
        Me.btnLoadCardLarge.Id = 174
        Me.btnLoadCardLarge.ItemShortcut = New DevExpress.XtraBars.BarShortcut((CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.L), System.Windows.Forms.Keys)))
        Me.btnLoadCardLarge.LargeGlyph = CType(resources.GetObject("btnLoadCardLarge.LargeGlyph"), System.Drawing.Image)
        Me.btnLoadCardLarge.Name = "btnLoadCardLarge"
        Me.btnLoadCardLarge.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'btnSubmitImagesLarge
        '
        Me.btnSubmitImagesLarge.Caption = "Publish"
        Me.btnSubmitImagesLarge.CategoryGuid = New System.Guid("a655456d-b214-4366-b304-9d1f2a319506")
        Me.btnSubmitImagesLarge.Description = "Publish your images to web format or submit them to editors or clients"
        Me.btnSubmitImagesLarge.Glyph = CType(resources.GetObject("btnSubmitImagesLarge.Glyph"), System.Drawing.Image)
        Me.btnSubmitImagesLarge.Hint = "Convert images for submission, publication, web, email, etc."
        Me.btnSubmitImagesLarge.Id = 173
        Me.btnSubmitImagesLarge.Name = "btnSubmitImagesLarge"
        Me.btnSubmitImagesLarge.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'btnPrintProofSheetLarge
        '
        Me.btnPrintProofSheetLarge.Caption = " Print ... "
        Me.btnPrintProofSheetLarge.CategoryGuid = New System.Guid("a655456d-b214-4366-b304-9d1f2a319506")
        Me.btnPrintProofSheetLarge.Description = "Print contact sheets for your images"
        Me.btnPrintProofSheetLarge.Glyph = CType(resources.GetObject("btnPrintProofSheetLarge.Glyph"), System.Drawing.Image)
        Me.btnPrintProofSheetLarge.Hint = "Print index prints of selected images"
        Me.btnPrintProofSheetLarge.Id = 175
        Me.btnPrintProofSheetLarge.Name = "btnPrintProofSheetLarge"
        Me.btnPrintProofSheetLarge.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'btnEXIFInfo
        '
        Me.btnEXIFInfo.Caption = "Properties"
        Me.btnEXIFInfo.CategoryGuid = New System.Guid("a655456d-b214-4366-b304-9d1f2a319506")
        Me.btnEXIFInfo.Description = "Examine Shooting properties for your images"
        Me.btnEXIFInfo.Glyph = CType(resources.GetObject("btnEXIFInfo.Glyph"), System.Drawing.Image)
        Me.btnEXIFInfo.Hint = "View image properties and/or add IPTC Captions"
        Me.btnEXIFInfo.Id = 179
        Me.btnEXIFInfo.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.F4)
        Me.btnEXIFInfo.LargeGlyph = CType(resources.GetObject("btnEXIFInfo.LargeGlyph"), System.Drawing.Image)
        Me.btnEXIFInfo.Name = "btnEXIFInfo"
        Me.btnEXIFInfo.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'btnFindLarge
        '
        Me.btnFindLarge.Caption = "Find"
        Me.btnFindLarge.CategoryGuid = New System.Guid("a655456d-b214-4366-b304-9d1f2a319506")
        Me.btnFindLarge.Description = "Find images based on name, date, or EXIF & IPTC data"
        Me.btnFindLarge.Glyph = CType(resources.GetObject("btnFindLarge.Glyph"), System.Drawing.Image)
        Me.btnFindLarge.Id = 177
        Me.btnFindLarge.LargeGlyph = CType(resources.GetObject("btnFindLarge.LargeGlyph"), System.Drawing.Image)
        Me.btnFindLarge.Name = "btnFindLarge"
        Me.btnFindLarge.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'btnFileImagesLarge
        '
        Me.btnFileImagesLarge.Caption = " File ... "
        Me.btnFileImagesLarge.CategoryGuid = New System.Guid("a655456d-b214-4366-b304-9d1f2a319506")
        Me.btnFileImagesLarge.Description = "File your images in a selected folder"
        Me.btnFileImagesLarge.Glyph = CType(resources.GetObject("btnFileImagesLarge.Glyph"), System.Drawing.Image)
        Me.btnFileImagesLarge.Hint = "File selected image(s)"
        Me.btnFileImagesLarge.Id = 172
        Me.btnFileImagesLarge.ItemShortcut = New DevExpress.XtraBars.BarShortcut((CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)))
        Me.btnFileImagesLarge.Name = "btnFileImagesLarge"
        Me.btnFileImagesLarge.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'listRecentFolders
        '
        Me.listRecentFolders.Caption = "Quick File"
        Me.listRecentFolders.CategoryGuid = New System.Guid("a655456d-b214-4366-b304-9d1f2a319506")
        Me.listRecentFolders.Description = "Recently used Filing locations for rapid filing"
        Me.listRecentFolders.Glyph = CType(resources.GetObject("listRecentFolders.Glyph"), System.Drawing.Image)
        Me.listRecentFolders.Hint = "File images into a recently used location"
        Me.listRecentFolders.Id = 180
        Me.listRecentFolders.ItemShortcut = New DevExpress.XtraBars.BarShortcut((CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Q), System.Windows.Forms.Keys)))
        Me.listRecentFolders.MenuAppearance.Menu.Options.UseTextOptions = True
        Me.listRecentFolders.MenuAppearance.Menu.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.listRecentFolders.MenuAppearance.MenuBar.Options.UseTextOptions = True
        Me.listRecentFolders.MenuAppearance.MenuBar.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.listRecentFolders.Name = "listRecentFolders"
        Me.listRecentFolders.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'barDockingController
        '
        Me.barDockingController.Controller.LookAndFeel.SkinName = "The Asphalt World"
        '
        'BarDockControl1
        '
        Me.BarDockControl1.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.BarDockControl1.Appearance.Options.UseBackColor = True
        Me.tipConfroller.SetSuperTip(Me.BarDockControl1, Nothing)
        '
        'BarDockControl2
        '
        Me.BarDockControl2.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.BarDockControl2.Appearance.Options.UseBackColor = True
        Me.tipConfroller.SetSuperTip(Me.BarDockControl2, Nothing)
        '
        'BarDockControl3
        '
        Me.BarDockControl3.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.BarDockControl3.Appearance.Options.UseBackColor = True
        Me.tipConfroller.SetSuperTip(Me.BarDockControl3, Nothing)
        '
        'BarDockControl4
        '
        Me.BarDockControl4.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.BarDockControl4.Appearance.Options.UseBackColor = True
        Me.tipConfroller.SetSuperTip(Me.BarDockControl4, Nothing)
        '
        'dockManager
        '
        Me.dockManager.Form = Me
        Me.dockManager.HiddenPanels.AddRange(New DevExpress.XtraBars.Docking.DockPanel() {Me.dockHistogram, Me.dockSBS})
        Me.dockManager.Images = Me.cBarImages
        Me.dockManager.RootPanels.AddRange(New DevExpress.XtraBars.Docking.DockPanel() {Me.dockLightTable, Me.dockFileCabinet, Me.dockProjects, Me.dockImagePreview, Me.panelContainer1})
        Me.dockManager.TopZIndexControls.AddRange(New String() {"DevExpress.XtraBars.BarDockControl", "System.Windows.Forms.StatusBar"})
        '
        'dockHistogram
        '
        Me.dockHistogram.Controls.Add(Me.DockPanel8_Container)
        Me.dockHistogram.Dock = DevExpress.XtraBars.Docking.DockingStyle.Float
        Me.dockHistogram.FloatLocation = New System.Drawing.Point(585, 59)
        Me.dockHistogram.FloatSize = New System.Drawing.Size(200, 300)
        Me.dockHistogram.ID = New System.Guid("225db4db-4753-412f-bb89-d410c51862a3")
        Me.dockHistogram.Location = New System.Drawing.Point(0, 0)
        Me.dockHistogram.Name = "dockHistogram"
        Me.dockHistogram.SavedIndex = 5
        Me.dockHistogram.Size = New System.Drawing.Size(200, 300)
        Me.dockHistogram.TabText = "Histogram"
        Me.dockHistogram.Text = "Histogram"
        Me.dockHistogram.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Hidden
        '
        'DockPanel8_Container
        '
        Me.DockPanel8_Container.Controls.Add(Me.cHistoViewer)
        Me.DockPanel8_Container.Location = New System.Drawing.Point(3, 22)
        Me.DockPanel8_Container.Name = "DockPanel8_Container"
        Me.DockPanel8_Container.Size = New System.Drawing.Size(194, 275)
        Me.tipConfroller.SetSuperTip(Me.DockPanel8_Container, Nothing)
        Me.DockPanel8_Container.TabIndex = 0
        '
        'cHistoViewer
        '
        Me.cHistoViewer.AntialiasDisplay = Atalasoft.Imaging.WinControls.AntialiasDisplayMode.ScaleToGray
        Me.cHistoViewer.AutoUpdate = False
        Me.cHistoViewer.DisplayProfile = Nothing
        Me.cHistoViewer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cHistoViewer.Location = New System.Drawing.Point(0, 0)
        Me.cHistoViewer.Magnifier.BackColor = System.Drawing.Color.White
        Me.cHistoViewer.Magnifier.BorderColor = System.Drawing.Color.Black
        Me.cHistoViewer.Magnifier.Size = New System.Drawing.Size(100, 100)
        Me.cHistoViewer.Name = "cHistoViewer"
        Me.cHistoViewer.OutputProfile = Nothing
        Me.cHistoViewer.Selection = Nothing
        Me.cHistoViewer.Size = New System.Drawing.Size(194, 275)
        Me.tipConfroller.SetSuperTip(Me.cHistoViewer, Nothing)
        Me.cHistoViewer.TabIndex = 0
        Me.cHistoViewer.Text = "Histogram View"
        '
        'dockSBS
        '
        Me.dockSBS.Controls.Add(Me.DockPanel9_Container)
        Me.dockSBS.Dock = DevExpress.XtraBars.Docking.DockingStyle.Float
        Me.dockSBS.FloatLocation = New System.Drawing.Point(14, 387)
        Me.dockSBS.FloatSize = New System.Drawing.Size(500, 300)
        Me.dockSBS.ID = New System.Guid("48df154e-772a-48b2-9191-92475ccb60a9")
        Me.dockSBS.Location = New System.Drawing.Point(0, 0)
        Me.dockSBS.Name = "dockSBS"
        Me.dockSBS.SavedIndex = 5
        Me.dockSBS.Size = New System.Drawing.Size(500, 300)
        Me.dockSBS.TabText = "Side by Side Viewer"
        Me.dockSBS.Text = "Image Viewer"
        Me.dockSBS.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Hidden
        '
        'DockPanel9_Container
        '
        Me.DockPanel9_Container.Controls.Add(Me.cFloatViewerPicture)
        Me.DockPanel9_Container.Location = New System.Drawing.Point(3, 22)
        Me.DockPanel9_Container.Name = "DockPanel9_Container"
        Me.DockPanel9_Container.Size = New System.Drawing.Size(494, 275)
        Me.tipConfroller.SetSuperTip(Me.DockPanel9_Container, Nothing)
        Me.DockPanel9_Container.TabIndex = 0
        '
        'cFloatViewerPicture
        '
        Me.cFloatViewerPicture.AllowDrop = True
        Me.cFloatViewerPicture.AntialiasDisplay = Atalasoft.Imaging.WinControls.AntialiasDisplayMode.ScaleToGray
        Me.cFloatViewerPicture.DisplayProfile = Nothing
        Me.cFloatViewerPicture.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cFloatViewerPicture.Location = New System.Drawing.Point(0, 0)
        Me.cFloatViewerPicture.Magnifier.BackColor = System.Drawing.Color.White
        Me.cFloatViewerPicture.Magnifier.BorderColor = System.Drawing.Color.Black
        Me.cFloatViewerPicture.Magnifier.Size = New System.Drawing.Size(100, 100)
        Me.cFloatViewerPicture.Name = "cFloatViewerPicture"
        Me.cFloatViewerPicture.OutputProfile = Nothing
        Me.cFloatViewerPicture.Selection = Nothing
        Me.cFloatViewerPicture.Size = New System.Drawing.Size(494, 275)
        Me.tipConfroller.SetSuperTip(Me.cFloatViewerPicture, Nothing)
        Me.cFloatViewerPicture.TabIndex = 0
        Me.cFloatViewerPicture.Text = "Image Drop"
        '
        'dockLightTable
        '
        Me.dockLightTable.Controls.Add(Me.DockPanel1_Container)
        Me.dockLightTable.Dock = DevExpress.XtraBars.Docking.DockingStyle.Bottom
        Me.dockLightTable.FloatSize = New System.Drawing.Size(600, 200)
        Me.dockLightTable.ID = New System.Guid("6135b72d-5e98-4fd1-8bd0-fd4bc1c2c0b1")
        Me.dockLightTable.Location = New System.Drawing.Point(845, 356)
        Me.dockLightTable.Name = "dockLightTable"
        Me.dockLightTable.Options.ShowAutoHideButton = False
        Me.dockLightTable.Size = New System.Drawing.Size(0, 385)
        Me.dockLightTable.TabText = "Light Table"
        Me.dockLightTable.Text = "Light Table"
        '
        'DockPanel1_Container
        '
        Me.DockPanel1_Container.Controls.Add(Me.cLightTable)
        Me.DockPanel1_Container.Location = New System.Drawing.Point(3, 25)
        Me.DockPanel1_Container.Name = "DockPanel1_Container"
        Me.DockPanel1_Container.Size = New System.Drawing.Size(1036, 357)
        Me.tipConfroller.SetSuperTip(Me.DockPanel1_Container, Nothing)
        Me.DockPanel1_Container.TabIndex = 0
        '
        'cLightTable
        '
        Me.cLightTable.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cLightTable.Location = New System.Drawing.Point(0, 0)
        Me.cLightTable.Name = "cLightTable"
        Me.cLightTable.Size = New System.Drawing.Size(1036, 357)
        Me.tipConfroller.SetSuperTip(Me.cLightTable, Nothing)
        Me.cLightTable.TabIndex = 0
        '
        'dockFileCabinet
        '
        Me.dockFileCabinet.Controls.Add(Me.DockPanel2_Container)
        Me.dockFileCabinet.Dock = DevExpress.XtraBars.Docking.DockingStyle.Right
        Me.dockFileCabinet.ID = New System.Guid("4fce82ec-6fe0-4b7b-b09a-735a8145cb4b")
        Me.dockFileCabinet.Location = New System.Drawing.Point(839, 97)
        Me.dockFileCabinet.Name = "dockFileCabinet"
        Me.dockFileCabinet.Options.ShowAutoHideButton = False
        Me.dockFileCabinet.Size = New System.Drawing.Size(203, 644)
        Me.dockFileCabinet.TabText = "Filing"
        Me.dockFileCabinet.Text = "File Cabinet"
        '
        'DockPanel2_Container
        '
        Me.DockPanel2_Container.Controls.Add(Me.ctlFileImages)
        Me.DockPanel2_Container.Controls.Add(Me.KeyTree)
        Me.DockPanel2_Container.Location = New System.Drawing.Point(3, 25)
        Me.DockPanel2_Container.Name = "DockPanel2_Container"
        Me.DockPanel2_Container.Size = New System.Drawing.Size(197, 231)
        Me.tipConfroller.SetSuperTip(Me.DockPanel2_Container, Nothing)
        Me.DockPanel2_Container.TabIndex = 0
        '
        'ctlFileImages
        '
        Me.ctlFileImages.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlFileImages.Location = New System.Drawing.Point(0, 0)
        Me.ctlFileImages.Name = "ctlFileImages"
        Me.ctlFileImages.PreferencesName = "CustomFiling"
        Me.ctlFileImages.Size = New System.Drawing.Size(197, 231)
        Me.tipConfroller.SetSuperTip(Me.ctlFileImages, Nothing)
        Me.ctlFileImages.TabIndex = 25
        '
        'KeyTree
        '
        Me.KeyTree.Location = New System.Drawing.Point(-65, 294)
        Me.KeyTree.Name = "KeyTree"
        Me.KeyTree.Size = New System.Drawing.Size(130, 200)
        Me.KeyTree.TabIndex = 24
        Me.KeyTree.Visible = False
        '
        'dockImagePreview
        '
        Me.dockImagePreview.Controls.Add(Me.DockPanel4_Container)
        Me.dockImagePreview.Dock = DevExpress.XtraBars.Docking.DockingStyle.Left
        Me.dockImagePreview.FloatVertical = True
        Me.dockImagePreview.ID = New System.Guid("47ca3eca-d18e-4b57-8d8a-f1006ce71aa6")
        Me.dockImagePreview.Location = New System.Drawing.Point(438, 97)
        Me.dockImagePreview.Name = "dockImagePreview"
        Me.dockImagePreview.Options.ShowAutoHideButton = False
        Me.dockImagePreview.Size = New System.Drawing.Size(407, 644)
        Me.dockImagePreview.TabText = "Preview"
        Me.dockImagePreview.Text = "Image Preview"
        '
        'DockPanel4_Container
        '
        Me.DockPanel4_Container.Controls.Add(Me.comImagePreview)
        Me.DockPanel4_Container.Location = New System.Drawing.Point(3, 25)
        Me.DockPanel4_Container.Name = "DockPanel4_Container"
        Me.DockPanel4_Container.Size = New System.Drawing.Size(401, 231)
        Me.tipConfroller.SetSuperTip(Me.DockPanel4_Container, Nothing)
        Me.DockPanel4_Container.TabIndex = 0
        '
        'comImagePreview
        '
        Me.comImagePreview.AllowDrop = True
        Me.comImagePreview.AntialiasDisplay = Atalasoft.Imaging.WinControls.AntialiasDisplayMode.ScaleToGray
        Me.comImagePreview.AutoZoom = Atalasoft.Imaging.WinControls.AutoZoomMode.BestFit
        Me.comImagePreview.BackColor = System.Drawing.Color.Gray
        Me.comImagePreview.Centered = True
        Me.comImagePreview.DisplayProfile = Nothing
        Me.comImagePreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.comImagePreview.Location = New System.Drawing.Point(0, 0)
        Me.comImagePreview.Magnifier.BackColor = System.Drawing.Color.RosyBrown
        Me.comImagePreview.Magnifier.BorderColor = System.Drawing.Color.Black
        Me.comImagePreview.Magnifier.Size = New System.Drawing.Size(200, 200)
        Me.comImagePreview.Name = "comImagePreview"
        Me.comImagePreview.OutputProfile = Nothing
        Me.comImagePreview.Selection = Nothing
        Me.comImagePreview.Size = New System.Drawing.Size(401, 231)
        Me.comImagePreview.SmoothScroll = False
        Me.tipConfroller.SetSuperTip(Me.comImagePreview, Nothing)
        Me.comImagePreview.TabIndex = 0
        Me.comImagePreview.Text = "Image Preview"
        '
        'panelContainer1
        '
        Me.panelContainer1.ActiveChild = Me.dockKeywords
        Me.panelContainer1.Controls.Add(Me.dockImageInfo)
        Me.panelContainer1.Controls.Add(Me.dockCollections2)
        Me.panelContainer1.Controls.Add(Me.dockKeywords)
        Me.panelContainer1.Dock = DevExpress.XtraBars.Docking.DockingStyle.Left
        Me.panelContainer1.FloatVertical = True
        Me.panelContainer1.ID = New System.Guid("8b57b201-d191-446a-92dd-e6574f2bf5fb")
        Me.panelContainer1.Location = New System.Drawing.Point(191, 97)
        Me.panelContainer1.Name = "panelContainer1"
        Me.panelContainer1.Options.ShowAutoHideButton = False
        Me.panelContainer1.Size = New System.Drawing.Size(247, 644)
        Me.panelContainer1.Tabbed = True
        Me.panelContainer1.Text = "panelContainer1"
        '
        'dockKeywords
        '
        Me.dockKeywords.Controls.Add(Me.DockPanel6_Container)
        Me.dockKeywords.Dock = DevExpress.XtraBars.Docking.DockingStyle.Fill
        Me.dockKeywords.ID = New System.Guid("96349177-699b-41a4-b71b-f8a95b6648ff")
        Me.dockKeywords.Location = New System.Drawing.Point(3, 25)
        Me.dockKeywords.Name = "dockKeywords"
        Me.dockKeywords.Size = New System.Drawing.Size(241, 206)
        Me.dockKeywords.Text = "Keywords"
        '
        'DockPanel6_Container
        '
        Me.DockPanel6_Container.Controls.Add(Me.treeKeywords)
        Me.DockPanel6_Container.Location = New System.Drawing.Point(0, 0)
        Me.DockPanel6_Container.Name = "DockPanel6_Container"
        Me.DockPanel6_Container.Size = New System.Drawing.Size(241, 206)
        Me.tipConfroller.SetSuperTip(Me.DockPanel6_Container, Nothing)
        Me.DockPanel6_Container.TabIndex = 0
        '
        'treeKeywords
        '
        Me.treeKeywords.Dock = System.Windows.Forms.DockStyle.Fill
        Me.treeKeywords.Location = New System.Drawing.Point(0, 0)
        Me.treeKeywords.Name = "treeKeywords"
        Me.treeKeywords.Size = New System.Drawing.Size(241, 206)
        Me.tipConfroller.SetSuperTip(Me.treeKeywords, Nothing)
        Me.treeKeywords.TabIndex = 0
        '
        'dockImageInfo
        '
        Me.dockImageInfo.Controls.Add(Me.DockPanel7_Container)
        Me.dockImageInfo.Dock = DevExpress.XtraBars.Docking.DockingStyle.Fill
        Me.dockImageInfo.FloatSize = New System.Drawing.Size(328, 390)
        Me.dockImageInfo.FloatVertical = True
        Me.dockImageInfo.ID = New System.Guid("7a0ea7aa-0aab-4806-8be1-fec3b5452b10")
        Me.dockImageInfo.Location = New System.Drawing.Point(3, 25)
        Me.dockImageInfo.Name = "dockImageInfo"
    End Sub
End Class
End Namespace
