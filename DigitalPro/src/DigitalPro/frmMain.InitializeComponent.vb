#Region " Imports "

Imports System.Data.OleDb
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.IO

Imports ActiproSoftware

Imports Atalasoft

Imports Atalasoft.Imaging
Imports Atalasoft.Imaging.WinControls

Imports Microsoft.Win32

Imports SkySoftware.FileView
Imports SkySoftware.FolderView
Imports SkySoftware.ShellObjects

Imports DevExpress.Utils
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Docking
Imports DevExpress.XtraNavBar

#End Region

Namespace DigitalPro
Partial Class frmMain

    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Owned by gBrowser, not added to any group directly. It holds Panel1, which fills it and in
    ''' turn holds ctlBrowseImages.
    ''' </summary>
    Private WithEvents NavBarGroupControlContainer1 As DevExpress.XtraNavBar.NavBarGroupControlContainer
    ''' <summary>
    ''' This and the bar items below are declared WithEvents, which Visual Basic needs before a
    ''' Handles clause can name them. InitializeComponent builds each one with New and no container
    ''' argument.
    ''' </summary>
    Private WithEvents btnToolConvertRaw As DevExpress.XtraBars.BarLargeButtonItem
    Private WithEvents btnRunSetupWizard As DevExpress.XtraBars.BarLargeButtonItem
    Private WithEvents btnViewJPEGRAW As DevExpress.XtraBars.BarLargeButtonItem
    Private WithEvents btnViewRefresh As DevExpress.XtraBars.BarLargeButtonItem
    ''' <summary>
    ''' btnFindLarge is a separate item object. A caption or state change on one does not reach the
    ''' other.
    ''' </summary>
    Private WithEvents btnFind As DevExpress.XtraBars.BarLargeButtonItem
    ''' <summary>
    ''' Declared as a BarLargeButtonItem, so any checked behaviour depends on its ButtonStyle. The
    ''' priority buttons, for comparison, set ButtonStyle to Check explicitly.
    ''' </summary>
    Private WithEvents chkWatchImages As DevExpress.XtraBars.BarLargeButtonItem
    ''' <summary>
    ''' The order in which items are constructed does not put them into a menu. subPriority, for
    ''' example, gets its ten priority buttons from a LinksPersistInfo list.
    ''' </summary>
    Private WithEvents subCatalog As DevExpress.XtraBars.BarSubItem
    Private WithEvents subReports As DevExpress.XtraBars.BarSubItem
    Private WithEvents btnReportEvents As DevExpress.XtraBars.BarLargeButtonItem
    Private WithEvents btnReportEventList As DevExpress.XtraBars.BarLargeButtonItem
    Private WithEvents btnReportKeywords As DevExpress.XtraBars.BarLargeButtonItem
    Private WithEvents btnReportCategories As DevExpress.XtraBars.BarLargeButtonItem
    Private WithEvents subUtilities As DevExpress.XtraBars.BarSubItem
    Private WithEvents mnuDBCompact As DevExpress.XtraBars.BarLargeButtonItem
    Private WithEvents btnCatalogUtilitiesOrphans As DevExpress.XtraBars.BarLargeButtonItem
    Private WithEvents mnuDBBackup As DevExpress.XtraBars.BarLargeButtonItem
    Private WithEvents mnuDBRestore As DevExpress.XtraBars.BarLargeButtonItem
    Private WithEvents subCatalogImport As DevExpress.XtraBars.BarSubItem
    Private WithEvents btnImportKeywords As DevExpress.XtraBars.BarLargeButtonItem
    Private WithEvents btnImportCategories As DevExpress.XtraBars.BarLargeButtonItem
    Private WithEvents btnPrivoZa As DevExpress.XtraBars.BarLargeButtonItem
    Private WithEvents mnuUserGuidePDF As DevExpress.XtraBars.BarLargeButtonItem
    ''' <summary>
    ''' The start-up check in Init calls PingHome directly and does not go through this item.
    ''' </summary>
    Private WithEvents btnHelpCheckUpdates As DevExpress.XtraBars.BarLargeButtonItem
    ''' <summary>
    ''' Created with Me.components. BeginInit is called on its Controller rather than on the item
    ''' itself.
    ''' </summary>
    Private WithEvents barDockingController As DevExpress.XtraBars.DefaultBarAndDockingController
    ''' <summary>
    ''' btnWindowSBS's handler passes this panel to ToggleVisibility. Layout on it and on
    ''' DockPanel9_Container is suspended early in InitializeComponent while the panels are
    ''' configured.
    ''' </summary>
    Private WithEvents dockSBS As DevExpress.XtraBars.Docking.DockPanel
    ''' <summary>
    ''' BeginInit is called on it through ISupportInitialize, in the same block as the repository
    ''' items.
    ''' </summary>
    Private WithEvents KeyTree As DevExpress.XtraTreeList.TreeList
    ''' <summary>
    ''' A WorkspaceViewer hosted in dockImagePreview through DockPanel4_Container.
    ''' </summary>
    Friend WithEvents comImagePreview As Atalasoft.Imaging.WinControls.WorkspaceViewer
    ''' <summary>
    ''' A plain BarButtonItem, like btnSkinBlack, rather than the BarLargeButtonItem most menu
    ''' entries use.
    ''' </summary>
    Private WithEvents mnuDBStats As DevExpress.XtraBars.BarButtonItem

    ''' <summary>
    ''' Created with Me.components, so it is disposed when that container is. Friend access lets
    ''' other code in the assembly use its images.
    ''' </summary>
    Friend WithEvents lstGlyphs As System.Windows.Forms.ImageList


    ''' <summary>
    ''' Constructed without Me.components. BeginInit is called on it through ISupportInitialize
    ''' before the rest of the setup. FileSystemWatcher raises its events on a thread-pool thread
    ''' unless SynchronizingObject is set.
    ''' </summary>
    Private WithEvents fsWatchImages As System.IO.FileSystemWatcher
    ''' <summary>
    ''' Created without Me.components, unlike the image lists and tool tips, so that container does
    ''' not track or dispose it.
    ''' </summary>
    Private WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog


    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
        Me.tipTool = New System.Windows.Forms.ToolTip(Me.components)
        Me.dockProjects = New DevExpress.XtraBars.Docking.DockPanel
        Me.DockPanel3_Container = New DevExpress.XtraBars.Docking.ControlContainer
        Me.cProjects = New DevExpress.XtraNavBar.NavBarControl
        Me.gShoots = New DevExpress.XtraNavBar.NavBarGroup
        Me.NavBarGroupControlContainer1 = New DevExpress.XtraNavBar.NavBarGroupControlContainer
        Me.Panel1 = New DevExpress.XtraEditors.PanelControl
        Me.ctlBrowseImages = New DigitalPro.ctlFileCabinet
        Me.gSubmissions = New DevExpress.XtraNavBar.NavBarGroup
        Me.gBrowser = New DevExpress.XtraNavBar.NavBarGroup
        Me.gBackups = New DevExpress.XtraNavBar.NavBarGroup
        Me.gOffline = New DevExpress.XtraNavBar.NavBarGroup
        Me.cBarLargeImages = New System.Windows.Forms.ImageList(Me.components)
        Me.cBarImages = New System.Windows.Forms.ImageList(Me.components)
        Me.menuCatContext = New System.Windows.Forms.ContextMenu
        Me.menuAddCategory = New System.Windows.Forms.MenuItem
        Me.menuDeleteCategory = New System.Windows.Forms.MenuItem
        Me.menuAddTopCategory = New System.Windows.Forms.MenuItem
        Me.menuCatRefresh = New System.Windows.Forms.MenuItem
        Me.menuMain = New System.Windows.Forms.MainMenu
        Me.contextProjectMenu = New System.Windows.Forms.ContextMenu
        Me.cmnuProjectDelete = New System.Windows.Forms.MenuItem
        Me.RepositoryItemTextEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
        Me.popupImageMenu = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.btnRenameImage = New DevExpress.XtraBars.BarLargeButtonItem
        Me.subPriority = New DevExpress.XtraBars.BarSubItem
        Me.btnPriority1 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnPriority2 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnPriority3 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnPriority4 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnPriority5 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnPriority6 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnPriority7 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnPriority8 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnPriority9 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnPriority0 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnSetAsWallpaper = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnRecreateThumbnail = New DevExpress.XtraBars.BarLargeButtonItem
        Me.barMGR = New DevExpress.XtraBars.BarManager(Me.components)
        Me.barMainMenu = New DevExpress.XtraBars.Bar
        Me.subFile = New DevExpress.XtraBars.BarSubItem
        Me.btnNewFilingFolder = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnFileOpenExternalFolder = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnFileSave = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnFileSaveAs = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnFileCopyImage = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnLoadCard = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnSubmitImages = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnToolConvertRaw = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnFileImages = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnPageSetup = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnPrintPreview = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnPrintProofSheets = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnRunSetupWizard = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnExit = New DevExpress.XtraBars.BarLargeButtonItem
        Me.subEdit = New DevExpress.XtraBars.BarSubItem
        Me.btnCut = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnCopy = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnPaste = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnEditMooseMode = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnEditSelectAll = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnEditClearSelection = New DevExpress.XtraBars.BarLargeButtonItem
        Me.subColorCorrection = New DevExpress.XtraBars.BarSubItem
        Me.btnColorMgmtOff = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnColorMgmtMonitor = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnColorMgmtProof = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnDigitalLoupe = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnUndo = New DevExpress.XtraBars.BarLargeButtonItem
        Me.subView = New DevExpress.XtraBars.BarSubItem
        Me.btnShowHistogram = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnStatisticsWindow = New DevExpress.XtraBars.BarLargeButtonItem
        Me.subSortedby = New DevExpress.XtraBars.BarSubItem
        Me.btnDateOldestFirst = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnDateNewestFirst = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnNameAZ = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnNameZA = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnSortPriority = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnSortCaptureDate = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnViewJPEGRAW = New DevExpress.XtraBars.BarLargeButtonItem
        Me.subThumbnailCaptions = New DevExpress.XtraBars.BarSubItem
        Me.btnLightTableCaption1 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnLightTableCaption2 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnLightTableCaption3 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnLightTableCaption4 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnLightTableCaption5 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnToolbar = New DevExpress.XtraBars.BarLargeButtonItem
        Me.subMenuStyle = New DevExpress.XtraBars.BarSubItem
        Me.btnSkinBlack = New DevExpress.XtraBars.BarButtonItem
        Me.btnSkinBlue = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnStyleWindowsXP = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnStyleOffice2003 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnStyleOfficeXP = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnStyleAsphalt = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnStyleCarmel = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnStyleGlassOceans = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnStyleLiquidSky = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnStyleCoffee = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnStyleStardust = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnSkinImaginary = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnSkinMoneyTwins = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnSkinLilian = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnViewRefresh = New DevExpress.XtraBars.BarLargeButtonItem
        Me.subImage = New DevExpress.XtraBars.BarSubItem
        Me.btnViewSlideshow = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnToolsAutoRenameimages = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnMailImages = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnRecordEvent = New DevExpress.XtraBars.BarLargeButtonItem
        Me.subLosslessJPEGtransforms = New DevExpress.XtraBars.BarSubItem
        Me.btnJPEGClockwise = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnJPEGCounterclockwise = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnJPEG180degrees = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnJPEGFlipHorizontal = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnJPEGFlipVertical = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnJPEGMatchOriginal = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnShowPreviewwithonly4stopsofLight = New DevExpress.XtraBars.BarLargeButtonItem
        Me.subTools = New DevExpress.XtraBars.BarSubItem
        Me.btnFind = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnToolsDeliveryMemo = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnToolsTravelReturn = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnSubmitCopyright = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnCatalogOfflineMediaforArchiving = New DevExpress.XtraBars.BarLargeButtonItem
        Me.chkWatchImages = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnToolsOptions = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnToolsClearPreviewCache = New DevExpress.XtraBars.BarLargeButtonItem
        Me.subLaunchApplication = New DevExpress.XtraBars.BarSubItem
        Me.btnLaunchEditor1 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnLaunchEditor2 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnLaunchEditor3 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnLaunchEditor4 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.subCatalog = New DevExpress.XtraBars.BarSubItem
        Me.subReports = New DevExpress.XtraBars.BarSubItem
        Me.btnReportEvents = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnReportEventList = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnReportKeywords = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnReportCategories = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnReportImageDesign = New DevExpress.XtraBars.BarLargeButtonItem
        Me.subUtilities = New DevExpress.XtraBars.BarSubItem
        Me.mnuDBCompact = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnCatalogUtilitiesOrphans = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnUpgradeCatalog = New DevExpress.XtraBars.BarLargeButtonItem
        Me.mnuDBBackup = New DevExpress.XtraBars.BarLargeButtonItem
        Me.mnuDBRestore = New DevExpress.XtraBars.BarLargeButtonItem
        Me.subCatalogImport = New DevExpress.XtraBars.BarSubItem
        Me.btnImportKeywords = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnImportCategories = New DevExpress.XtraBars.BarLargeButtonItem
        Me.subWebSites = New DevExpress.XtraBars.BarSubItem
        Me.btnDigitalProProductPage = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnDigitalProSupportResources = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnWildlifeResearchPhotography = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnZalbeZaLLC = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnObviDex = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnTorsaBex = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnPrivoZa = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnCardinalPhoto = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnNikonUSATechSupportSite = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnwwwnikondigitalorg = New DevExpress.XtraBars.BarLargeButtonItem
        Me.subWindow = New DevExpress.XtraBars.BarSubItem
        Me.subWindowList = New DevExpress.XtraBars.BarSubItem
        Me.btnWindowImageInfo = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnWindowHistogram = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnWindowCategories = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnWindowKeywords = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnWindowPreview = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnWindowSBS = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnWindowFC = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnWindowProjects = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnWindowLightTable = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnWindowLoad = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnWindowSave = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnWindowSaveAsDefault = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnWindowResetUser = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnWindowReset = New DevExpress.XtraBars.BarLargeButtonItem
        Me.subHelp = New DevExpress.XtraBars.BarSubItem
        Me.btnHelpContents = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnHelpIndex = New DevExpress.XtraBars.BarLargeButtonItem
        Me.barVideoMenu = New DevExpress.XtraBars.BarSubItem
        Me.btnVideosOptions = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnVideosCardLoading = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnVideosLayout = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnVideosEditingImages = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnVideosImageFiling = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnVideosPublish = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnVideosImageFinish = New DevExpress.XtraBars.BarLargeButtonItem
        Me.mnuGettingStartedPDF = New DevExpress.XtraBars.BarLargeButtonItem
        Me.mnuUserGuidePDF = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnHelpReadMe = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnIHAVELOSTIMAGESONMYCARD = New DevExpress.XtraBars.BarLargeButtonItem
        Me.NaturePhotoResources = New DevExpress.XtraBars.BarSubItem
        Me.btnBirdFilingGuidelines = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnHelpMammals = New DevExpress.XtraBars.BarLargeButtonItem
        Me.EditorialPhotoResources = New DevExpress.XtraBars.BarSubItem
        Me.EditorialResources = New DevExpress.XtraBars.BarListItem
        Me.EventPhotoResources = New DevExpress.XtraBars.BarSubItem
        Me.EventResources = New DevExpress.XtraBars.BarListItem
        Me.SportsPhotoResources = New DevExpress.XtraBars.BarSubItem
        Me.SportsResources = New DevExpress.XtraBars.BarListItem
        Me.btnHelpCheckUpdates = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnHelpPurchase = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnHelpAbout = New DevExpress.XtraBars.BarLargeButtonItem
        Me.barStatusBar = New DevExpress.XtraBars.Bar
        Me.LeftStatus = New DevExpress.XtraBars.BarStaticItem
        Me.StatusCenter = New DevExpress.XtraBars.BarStaticItem
        Me.StatusRight = New DevExpress.XtraBars.BarStaticItem
        Me.barDigitalPro = New DevExpress.XtraBars.Bar
        Me.btnLoadCardLarge = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnSubmitImagesLarge = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnPrintProofSheetLarge = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnEXIFInfo = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnFindLarge = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnFileImagesLarge = New DevExpress.XtraBars.BarLargeButtonItem
        Me.listRecentFolders = New DevExpress.XtraBars.BarListItem
        Me.barDockingController = New DevExpress.XtraBars.DefaultBarAndDockingController(Me.components)
        Me.BarDockControl1 = New DevExpress.XtraBars.BarDockControl
        Me.BarDockControl2 = New DevExpress.XtraBars.BarDockControl
        Me.BarDockControl3 = New DevExpress.XtraBars.BarDockControl
        Me.BarDockControl4 = New DevExpress.XtraBars.BarDockControl
        Me.dockManager = New DevExpress.XtraBars.Docking.DockManager
        Me.dockHistogram = New DevExpress.XtraBars.Docking.DockPanel
        Me.DockPanel8_Container = New DevExpress.XtraBars.Docking.ControlContainer
        Me.cHistoViewer = New Atalasoft.Imaging.WinControls.WorkspaceViewer
        Me.dockSBS = New DevExpress.XtraBars.Docking.DockPanel
        Me.DockPanel9_Container = New DevExpress.XtraBars.Docking.ControlContainer
        Me.cFloatViewerPicture = New Atalasoft.Imaging.WinControls.WorkspaceViewer
        Me.dockLightTable = New DevExpress.XtraBars.Docking.DockPanel
        Me.DockPanel1_Container = New DevExpress.XtraBars.Docking.ControlContainer
        Me.cLightTable = New DigitalPro.LightTable
        Me.dockFileCabinet = New DevExpress.XtraBars.Docking.DockPanel
        Me.DockPanel2_Container = New DevExpress.XtraBars.Docking.ControlContainer
        Me.ctlFileImages = New DigitalPro.ctlFileCabinet
        Me.KeyTree = New DevExpress.XtraTreeList.TreeList
        Me.dockImagePreview = New DevExpress.XtraBars.Docking.DockPanel
        Me.DockPanel4_Container = New DevExpress.XtraBars.Docking.ControlContainer
        Me.comImagePreview = New Atalasoft.Imaging.WinControls.WorkspaceViewer
        Me.panelContainer1 = New DevExpress.XtraBars.Docking.DockPanel
        Me.dockKeywords = New DevExpress.XtraBars.Docking.DockPanel
        Me.DockPanel6_Container = New DevExpress.XtraBars.Docking.ControlContainer
        Me.treeKeywords = New DigitalPro.cSmartTree
        Me.dockImageInfo = New DevExpress.XtraBars.Docking.DockPanel
        Me.DockPanel7_Container = New DevExpress.XtraBars.Docking.ControlContainer
        Me.CtlImageProperties1 = New DigitalPro.ctlImageProperties
        Me.dockCollections2 = New DevExpress.XtraBars.Docking.DockPanel
        Me.DockPanel5_Container = New DevExpress.XtraBars.Docking.ControlContainer
        Me.treeCategories = New DigitalPro.cSmartTree
        Me.btnOpen = New DevExpress.XtraBars.BarLargeButtonItem
        Me.Sep1 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.Sep2 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnShowMarked = New DevExpress.XtraBars.BarLargeButtonItem
        Me.subLightTableStyle = New DevExpress.XtraBars.BarSubItem
        Me.subLightTableLook = New DevExpress.XtraBars.BarSubItem
        Me.btnLightTableLookPlain = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnLightTableLook3D = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnLightTableLookSlides = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnImageRotateLeft = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnImageRotateRight = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnImagePropertiesEXIF = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnImagePropertiesIPTC = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnImagePropertiesBatch = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnLexarMedia = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnHelpSearch = New DevExpress.XtraBars.BarLargeButtonItem
        Me.Sep3 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnCascade1 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnTileHorizontal1 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnTileVertical1 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnArrangeIcons1 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.cmdDeleteProject = New DevExpress.XtraBars.BarLargeButtonItem
        Me.subProjectMenu = New DevExpress.XtraBars.BarSubItem
        Me.btnQuickFind = New DevExpress.XtraBars.BarEditItem
        Me.repBtnQuickFind = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
        Me.btnGoto = New DevExpress.XtraBars.BarEditItem
        Me.RepositoryItemLookUpEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
        Me.btnDeleteLarge = New DevExpress.XtraBars.BarLargeButtonItem
        Me.listWindowLayouts = New DevExpress.XtraBars.BarListItem
        Me.btnBarPrevious = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnBarNext = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnHelpVideos = New DevExpress.XtraBars.BarSubItem
        Me.btnVideosViewingImages = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnVideosPriorityTags = New DevExpress.XtraBars.BarLargeButtonItem
        Me.mnuDBStats = New DevExpress.XtraBars.BarButtonItem
        Me.btnOpenWith = New DevExpress.XtraBars.BarLargeButtonItem
        Me.BarLargeButtonItem1 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.RepositoryItemTextEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
        Me.RepositoryItemTextEdit3 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
        Me.RepositoryItemTextEdit4 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
        Me.RepositoryItemTextEdit5 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
        Me.tipConfroller = New DevExpress.Utils.ToolTipController(Me.components)
        Me.repGotoImage = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
        Me.RepositoryItemButtonEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
        Me.RepositoryItemButtonEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.popupProjectMenu = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.subLosslessJPEGtransforms1 = New DevExpress.XtraBars.BarSubItem
        Me.btnHelp = New DevExpress.XtraEditors.SimpleButton
        Me.lstGlyphs = New System.Windows.Forms.ImageList(Me.components)
        Me.helpProvider = New System.Windows.Forms.HelpProvider
        Me.fsWatchImages = New System.IO.FileSystemWatcher
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.lafDefault = New DevExpress.LookAndFeel.DefaultLookAndFeel(Me.components)
        Me.imagesMisc = New DevExpress.Utils.ImageCollection(Me.components)
        Me.dockProjects.SuspendLayout()
        Me.DockPanel3_Container.SuspendLayout()
        CType(Me.cProjects, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cProjects.SuspendLayout()
        Me.NavBarGroupControlContainer1.SuspendLayout()
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.popupImageMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.barMGR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.barDockingController.Controller, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dockManager, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.dockHistogram.SuspendLayout()
        Me.DockPanel8_Container.SuspendLayout()
        Me.dockSBS.SuspendLayout()
        Me.DockPanel9_Container.SuspendLayout()
        Me.dockLightTable.SuspendLayout()
        Me.DockPanel1_Container.SuspendLayout()
        Me.dockFileCabinet.SuspendLayout()
        Me.DockPanel2_Container.SuspendLayout()
        CType(Me.KeyTree, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.dockImagePreview.SuspendLayout()
        Me.DockPanel4_Container.SuspendLayout()
        Me.panelContainer1.SuspendLayout()
        Me.dockKeywords.SuspendLayout()
        Me.DockPanel6_Container.SuspendLayout()
        Me.dockImageInfo.SuspendLayout()
        Me.DockPanel7_Container.SuspendLayout()
        Me.dockCollections2.SuspendLayout()
        Me.DockPanel5_Container.SuspendLayout()
        CType(Me.repBtnQuickFind, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemLookUpEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.repGotoImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemButtonEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemButtonEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.popupProjectMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fsWatchImages, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imagesMisc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dockProjects
        '
        Me.dockProjects.Controls.Add(Me.DockPanel3_Container)
        Me.dockProjects.Dock = DevExpress.XtraBars.Docking.DockingStyle.Left
        Me.dockProjects.ID = New System.Guid("eb655a29-5eff-4c3b-a6cc-dd55c1b766fc")
        Me.dockProjects.Location = New System.Drawing.Point(0, 97)
        Me.dockProjects.Name = "dockProjects"
        Me.dockProjects.Options.ShowAutoHideButton = False
        Me.dockProjects.Size = New System.Drawing.Size(191, 644)
        Me.dockProjects.TabText = "Projects"
        Me.dockProjects.Text = "Projects"
        Me.tipTool.SetToolTip(Me.dockProjects, "Browse your Shoots, Submissions, Offline Archives, Backups, or portable storage device for images")
        '
        'DockPanel3_Container
        '
        Me.DockPanel3_Container.Controls.Add(Me.cProjects)
        Me.DockPanel3_Container.Location = New System.Drawing.Point(3, 25)
        Me.DockPanel3_Container.Name = "DockPanel3_Container"
        Me.DockPanel3_Container.Size = New System.Drawing.Size(185, 231)
        Me.tipConfroller.SetSuperTip(Me.DockPanel3_Container, Nothing)
        Me.DockPanel3_Container.TabIndex = 0
        '
        'cProjects
        '
        Me.cProjects.ActiveGroup = Me.gShoots
        Me.cProjects.AllowDrop = False
        Me.cProjects.AllowSelectedLink = True
        Me.cProjects.Controls.Add(Me.NavBarGroupControlContainer1)
        Me.cProjects.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cProjects.Groups.AddRange(New DevExpress.XtraNavBar.NavBarGroup() {Me.gShoots, Me.gSubmissions, Me.gBrowser, Me.gBackups, Me.gOffline})
        Me.cProjects.LargeImages = Me.cBarLargeImages
        Me.cProjects.Location = New System.Drawing.Point(0, 0)
        Me.cProjects.Name = "cProjects"
        Me.cProjects.Size = New System.Drawing.Size(185, 231)
        Me.cProjects.SkinExplorerBarViewScrollStyle = DevExpress.XtraNavBar.SkinExplorerBarViewScrollStyle.ScrollBar
        Me.cProjects.SmallImages = Me.cBarImages
        Me.cProjects.TabIndex = 0
        Me.cProjects.Text = "Projects"
        Me.cProjects.View = New DevExpress.XtraNavBar.ViewInfo.SkinNavigationPaneViewInfoRegistrator
        '
        'gShoots
        '
        Me.gShoots.Caption = "Shoots"
        Me.gShoots.Expanded = True
        Me.gShoots.GroupCaptionUseImage = DevExpress.XtraNavBar.NavBarImage.Large
        Me.gShoots.GroupStyle = DevExpress.XtraNavBar.NavBarGroupStyle.LargeIconsList
        Me.gShoots.Name = "gShoots"
        Me.gShoots.SmallImageIndex = 3
        '
        'NavBarGroupControlContainer1
        '
        Me.NavBarGroupControlContainer1.Controls.Add(Me.Panel1)
        Me.NavBarGroupControlContainer1.Name = "NavBarGroupControlContainer1"
        Me.NavBarGroupControlContainer1.Size = New System.Drawing.Size(175, 163)
        Me.tipConfroller.SetSuperTip(Me.NavBarGroupControlContainer1, Nothing)
        Me.NavBarGroupControlContainer1.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.ctlBrowseImages)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(175, 163)
        Me.tipConfroller.SetSuperTip(Me.Panel1, Nothing)
        Me.Panel1.TabIndex = 0
        '
        'ctlBrowseImages
        '
        Me.ctlBrowseImages.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlBrowseImages.Location = New System.Drawing.Point(2, 2)
        Me.ctlBrowseImages.Name = "ctlBrowseImages"
        Me.ctlBrowseImages.PreferencesName = "CustomFiling"
        Me.ctlBrowseImages.Size = New System.Drawing.Size(171, 159)
        Me.tipConfroller.SetSuperTip(Me.ctlBrowseImages, Nothing)
        Me.ctlBrowseImages.TabIndex = 0
        '
        'gSubmissions
        '
        Me.gSubmissions.Caption = "Submissions"
        Me.gSubmissions.GroupCaptionUseImage = DevExpress.XtraNavBar.NavBarImage.Large
        Me.gSubmissions.GroupStyle = DevExpress.XtraNavBar.NavBarGroupStyle.LargeIconsList
        Me.gSubmissions.Name = "gSubmissions"
        Me.gSubmissions.SmallImageIndex = 2
        '
        'gBrowser
        '
        Me.gBrowser.Caption = "Browse Images"
        Me.gBrowser.ControlContainer = Me.NavBarGroupControlContainer1
        Me.gBrowser.GroupCaptionUseImage = DevExpress.XtraNavBar.NavBarImage.Large
        Me.gBrowser.GroupClientHeight = 163
        Me.gBrowser.GroupStyle = DevExpress.XtraNavBar.NavBarGroupStyle.ControlContainer
        Me.gBrowser.Name = "gBrowser"
        Me.gBrowser.SmallImageIndex = 70
        '
        'gBackups
        '
        Me.gBackups.Caption = "Backups"
        Me.gBackups.GroupCaptionUseImage = DevExpress.XtraNavBar.NavBarImage.Large
        Me.gBackups.GroupStyle = DevExpress.XtraNavBar.NavBarGroupStyle.LargeIconsList
        Me.gBackups.Name = "gBackups"
        Me.gBackups.SmallImageIndex = 19
        '
        'gOffline
        '
        Me.gOffline.Caption = "Offline"
        Me.gOffline.GroupCaptionUseImage = DevExpress.XtraNavBar.NavBarImage.Large
        Me.gOffline.GroupStyle = DevExpress.XtraNavBar.NavBarGroupStyle.LargeIconsList
        Me.gOffline.Name = "gOffline"
        Me.gOffline.SmallImageIndex = 26
        '
        'cBarLargeImages
        '
        Me.cBarLargeImages.ImageSize = New System.Drawing.Size(32, 32)
        Me.cBarLargeImages.ImageStream = CType(resources.GetObject("cBarLargeImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.cBarLargeImages.TransparentColor = System.Drawing.Color.Transparent
        '
        'cBarImages
        '
        Me.cBarImages.ImageSize = New System.Drawing.Size(16, 16)
        Me.cBarImages.ImageStream = CType(resources.GetObject("cBarImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.cBarImages.TransparentColor = System.Drawing.Color.Transparent
        '
        'menuCatContext
        '
        Me.menuCatContext.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuAddCategory, Me.menuDeleteCategory, Me.menuAddTopCategory, Me.menuCatRefresh})
        '
        'menuAddCategory
        '
        Me.menuAddCategory.Index = 0
        Me.menuAddCategory.Text = "Add Sub-Category"
        '
        'menuDeleteCategory
        '
        Me.menuDeleteCategory.Index = 1
        Me.menuDeleteCategory.Text = "Delete Category"
        '
        'menuAddTopCategory
        '
        Me.menuAddTopCategory.Index = 2
        Me.menuAddTopCategory.Text = "Add Top Level Category"
        '
        'menuCatRefresh
        '
        Me.menuCatRefresh.Index = 3
        Me.menuCatRefresh.Text = "Refresh"
        '
        'contextProjectMenu
        '
        Me.contextProjectMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.cmnuProjectDelete})
        '
        'cmnuProjectDelete
        '
        Me.cmnuProjectDelete.Index = 0
        Me.cmnuProjectDelete.Text = "Delete Project and Images to the Recycle Bin"
        '
        'RepositoryItemTextEdit1
        '
        Me.RepositoryItemTextEdit1.AllowFocused = False
        Me.RepositoryItemTextEdit1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Flat
        Me.RepositoryItemTextEdit1.Name = "RepositoryItemTextEdit1"
        '
        'popupImageMenu
        '
        Me.popupImageMenu.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnRenameImage), New DevExpress.XtraBars.LinkPersistInfo(Me.subPriority, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnSetAsWallpaper), New DevExpress.XtraBars.LinkPersistInfo(Me.btnRecreateThumbnail)})
        Me.popupImageMenu.Manager = Me.barMGR
        Me.popupImageMenu.Name = "popupImageMenu"
        '
        'btnRenameImage
        '
        Me.btnRenameImage.Caption = "Manually Rename Image(s)..."
        Me.btnRenameImage.CategoryGuid = New System.Guid("889556a6-c2fd-43d4-817f-eda0c84d8990")
        Me.btnRenameImage.Id = 78
        Me.btnRenameImage.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.F3)
        Me.btnRenameImage.Name = "btnRenameImage"
        '
        'subPriority
        '
        Me.subPriority.Caption = "Set Priority"
        Me.subPriority.CategoryGuid = New System.Guid("e8d13d66-449c-419a-94aa-9b986e2d0eec")
        Me.subPriority.Glyph = CType(resources.GetObject("subPriority.Glyph"), System.Drawing.Image)
        Me.subPriority.Hint = "Assign a Priority Tag to the selected image(s)"
        Me.subPriority.Id = 66
        Me.subPriority.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnPriority1), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPriority2), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPriority3), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPriority4), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPriority5), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPriority6), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPriority7), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPriority8), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPriority9), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPriority0, True)})
        Me.subPriority.Name = "subPriority"
        '
        'btnPriority1
        '
        Me.btnPriority1.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnPriority1.Caption = "1 - Urgent"
        Me.btnPriority1.CategoryGuid = New System.Guid("ace5d83b-e4e0-4d79-8e76-8b1d8820386a")
        Me.btnPriority1.GroupIndex = 1
        Me.btnPriority1.Id = 67
        Me.btnPriority1.ImageIndex = 33
        Me.btnPriority1.ItemShortcut = New DevExpress.XtraBars.BarShortcut((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D1))
        Me.btnPriority1.Name = "btnPriority1"
        Me.btnPriority1.Tag = 1
        '
        'btnPriority2
        '
        Me.btnPriority2.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnPriority2.Caption = "2 - In Progress"
        Me.btnPriority2.CategoryGuid = New System.Guid("ace5d83b-e4e0-4d79-8e76-8b1d8820386a")
        Me.btnPriority2.GroupIndex = 1
        Me.btnPriority2.Id = 68
        Me.btnPriority2.ItemShortcut = New DevExpress.XtraBars.BarShortcut((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D2))
        Me.btnPriority2.Name = "btnPriority2"
        Me.btnPriority2.Tag = 2
        '
        'btnPriority3
        '
        Me.btnPriority3.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnPriority3.Caption = "3 - Best Seller"
        Me.btnPriority3.CategoryGuid = New System.Guid("ace5d83b-e4e0-4d79-8e76-8b1d8820386a")
        Me.btnPriority3.GroupIndex = 1
        Me.btnPriority3.Id = 69
        Me.btnPriority3.ItemShortcut = New DevExpress.XtraBars.BarShortcut((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D3))
        Me.btnPriority3.Name = "btnPriority3"
        Me.btnPriority3.Tag = 3
        '
        'btnPriority4
        '
        Me.btnPriority4.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnPriority4.Caption = "4 - Published"
        Me.btnPriority4.CategoryGuid = New System.Guid("ace5d83b-e4e0-4d79-8e76-8b1d8820386a")
        Me.btnPriority4.Description = "Set Image Priority to 4"
        Me.btnPriority4.GroupIndex = 1
        Me.btnPriority4.Id = 70
        Me.btnPriority4.ItemShortcut = New DevExpress.XtraBars.BarShortcut((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D4))
        Me.btnPriority4.Name = "btnPriority4"
        Me.btnPriority4.Tag = 4
        '
        'btnPriority5
        '
        Me.btnPriority5.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnPriority5.Caption = "5 - Printed"
        Me.btnPriority5.CategoryGuid = New System.Guid("ace5d83b-e4e0-4d79-8e76-8b1d8820386a")
        Me.btnPriority5.GroupIndex = 1
        Me.btnPriority5.Id = 71
        Me.btnPriority5.ItemShortcut = New DevExpress.XtraBars.BarShortcut((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D5))
        Me.btnPriority5.Name = "btnPriority5"
        Me.btnPriority5.Tag = 5
        '
        'btnPriority6
        '
        Me.btnPriority6.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnPriority6.Caption = "6 - Low"
        Me.btnPriority6.CategoryGuid = New System.Guid("ace5d83b-e4e0-4d79-8e76-8b1d8820386a")
        Me.btnPriority6.GroupIndex = 1
        Me.btnPriority6.Id = 214
        Me.btnPriority6.ItemShortcut = New DevExpress.XtraBars.BarShortcut((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D6))
        Me.btnPriority6.Name = "btnPriority6"
        Me.btnPriority6.Tag = 6
        '
        'btnPriority7
        '
        Me.btnPriority7.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnPriority7.Caption = "7 - "
        Me.btnPriority7.CategoryGuid = New System.Guid("ace5d83b-e4e0-4d79-8e76-8b1d8820386a")
        Me.btnPriority7.GroupIndex = 1
        Me.btnPriority7.Id = 215
        Me.btnPriority7.ItemShortcut = New DevExpress.XtraBars.BarShortcut((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D7))
        Me.btnPriority7.Name = "btnPriority7"
        Me.btnPriority7.Tag = 7
        '
        'btnPriority8
        '
        Me.btnPriority8.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnPriority8.Caption = "8 - "
        Me.btnPriority8.CategoryGuid = New System.Guid("ace5d83b-e4e0-4d79-8e76-8b1d8820386a")
        Me.btnPriority8.GroupIndex = 1
        Me.btnPriority8.Id = 216
        Me.btnPriority8.ItemShortcut = New DevExpress.XtraBars.BarShortcut((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D8))
        Me.btnPriority8.Name = "btnPriority8"
        Me.btnPriority8.Tag = 8
        '
        'btnPriority9
        '
        Me.btnPriority9.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnPriority9.Caption = "9 - "
        Me.btnPriority9.CategoryGuid = New System.Guid("ace5d83b-e4e0-4d79-8e76-8b1d8820386a")
        Me.btnPriority9.GroupIndex = 1
        Me.btnPriority9.Id = 217
        Me.btnPriority9.ItemShortcut = New DevExpress.XtraBars.BarShortcut((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D9))
        Me.btnPriority9.Name = "btnPriority9"
        Me.btnPriority9.Tag = 9
        '
        'btnPriority0
        '
        Me.btnPriority0.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnPriority0.Caption = "0 - Clear Priority Tag"
        Me.btnPriority0.CategoryGuid = New System.Guid("ace5d83b-e4e0-4d79-8e76-8b1d8820386a")
        Me.btnPriority0.GroupIndex = 1
        Me.btnPriority0.Id = 72
        Me.btnPriority0.ItemShortcut = New DevExpress.XtraBars.BarShortcut((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D0))
        Me.btnPriority0.Name = "btnPriority0"
        Me.btnPriority0.Tag = 0
        '
        'btnSetAsWallpaper
        '
        Me.btnSetAsWallpaper.Caption = "Set As Wallpaper"
        Me.btnSetAsWallpaper.CategoryGuid = New System.Guid("889556a6-c2fd-43d4-817f-eda0c84d8990")
        Me.btnSetAsWallpaper.Id = 96
        Me.btnSetAsWallpaper.Name = "btnSetAsWallpaper"
        '
        'btnRecreateThumbnail
        '
        Me.btnRecreateThumbnail.Caption = "Re-create Thumbnail(s)"
        Me.btnRecreateThumbnail.CategoryGuid = New System.Guid("889556a6-c2fd-43d4-817f-eda0c84d8990")
        Me.btnRecreateThumbnail.Id = 97
        Me.btnRecreateThumbnail.Name = "btnRecreateThumbnail"
        '
        'barMGR
        '
        Me.barMGR.AllowMoveBarOnToolbar = False
        Me.barMGR.AllowShowToolbarsPopup = False
        Me.barMGR.Bars.AddRange(New DevExpress.XtraBars.Bar() {Me.barMainMenu, Me.barStatusBar, Me.barDigitalPro})
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
        InitializeComponentPart5()
    End Sub
End Class
End Namespace
