Imports System.IO
Imports System.Drawing.Printing
Imports System.Management
Imports System.Security

Imports Atalasoft
Imports Atalasoft.Utils
Imports Atalasoft.Imaging
Imports Atalasoft.Imaging.Codec

Imports DevExpress.Xpo
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraBars
Imports DevExpress.XtraNavBar
Imports DevExpress.XtraGrid
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors.Constants
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraReports.UserDesigner
Imports DevExpress.XtraPrinting.Preview


Namespace DigitalPro
    Partial Friend Class frmMain
        Inherits DevExpress.XtraEditors.XtraForm

#Region " Windows Form Designer generated code "

        ''' <summary>
        ''' Declared WithEvents so that Handles clauses follow whatever object the field holds.
        ''' Assigning a different object to one of these fields unhooks the handlers from the old
        ''' object and hooks them to the new one. Setting a field to Nothing leaves its handlers
        ''' attached to no object.
        ''' </summary>
        Private WithEvents helpProvider As System.Windows.Forms.HelpProvider
        ''' <summary>
        ''' Unlike the DevExpress bar items further down, this is the classic WinForms MenuItem
        ''' type. It raises Click rather than ItemClick, so a handler written for bar items cannot
        ''' list it in its Handles clause.
        ''' </summary>
        Private WithEvents cmnuProjectDelete As System.Windows.Forms.MenuItem
        ''' <summary>
        ''' Because the field is Public, code in other assemblies can replace the viewer object too.
        ''' Any such assignment moves every Handles-bound handler on this form to the new viewer.
        ''' WorkspaceViewer is the Atalasoft control that displays an image.
        ''' </summary>
        Public WithEvents cHistoViewer As Atalasoft.Imaging.WinControls.WorkspaceViewer
        ''' <summary>
        ''' treeCategories and treeKeywords are separate cSmartTree instances, so nothing set on one
        ''' reaches the other. This one is Public and treeKeywords is Friend, so only this one can
        ''' be reached from another assembly.
        ''' </summary>
        Public WithEvents treeCategories As cSmartTree
        ''' <summary>
        ''' In DevExpress docking, a DockPanel that shows controls hosts them in a ControlContainer.
        ''' That is why ControlContainer fields sit among the panels here. Nothing in these
        ''' declarations ties a numbered container to a particular panel, and the number in a name
        ''' does not show which panel holds it.
        ''' </summary>
        Private WithEvents dockManager As DevExpress.XtraBars.Docking.DockManager
        Private WithEvents dockLightTable As DevExpress.XtraBars.Docking.DockPanel
        Private WithEvents DockPanel1_Container As DevExpress.XtraBars.Docking.ControlContainer
        ''' <summary>
        ''' Friend lets other classes in the assembly show, hide or re-dock this panel directly.
        ''' Most other panels here are Private, which limits that to frmMain.
        ''' </summary>
        Friend WithEvents dockFileCabinet As DevExpress.XtraBars.Docking.DockPanel
        Private WithEvents DockPanel2_Container As DevExpress.XtraBars.Docking.ControlContainer
        Private WithEvents dockProjects As DevExpress.XtraBars.Docking.DockPanel
        Private WithEvents DockPanel3_Container As DevExpress.XtraBars.Docking.ControlContainer
        ''' <summary>
        ''' This panel is Public, like dockCollections2. Code outside the assembly can therefore
        ''' hold a reference to it and change its visibility or docking.
        ''' </summary>
        Public WithEvents dockImagePreview As DevExpress.XtraBars.Docking.DockPanel
        Private WithEvents DockPanel4_Container As DevExpress.XtraBars.Docking.ControlContainer
        Private WithEvents DockPanel5_Container As DevExpress.XtraBars.Docking.ControlContainer
        Private WithEvents dockKeywords As DevExpress.XtraBars.Docking.DockPanel
        Private WithEvents DockPanel6_Container As DevExpress.XtraBars.Docking.ControlContainer
        Private WithEvents DockPanel7_Container As DevExpress.XtraBars.Docking.ControlContainer
        Private WithEvents DockPanel8_Container As DevExpress.XtraBars.Docking.ControlContainer
        Private WithEvents DockPanel9_Container As DevExpress.XtraBars.Docking.ControlContainer
        Public WithEvents dockCollections2 As DevExpress.XtraBars.Docking.DockPanel
        Private WithEvents menuCatRefresh As System.Windows.Forms.MenuItem
        Private WithEvents dockImageInfo As DevExpress.XtraBars.Docking.DockPanel
        ''' <summary>
        ''' dockHistogram is Friend, while dockImageInfo just above is Private. Only the histogram
        ''' panel can be reached from other classes in the assembly.
        ''' </summary>
        Friend WithEvents dockHistogram As DevExpress.XtraBars.Docking.DockPanel
        Private WithEvents Panel1 As DevExpress.XtraEditors.PanelControl
        ''' <summary>
        ''' gBrowser is Private, while gShoots, gSubmissions, gBackups and gOffline are Public.
        ''' Outside code can work with those four groups but not with this one.
        ''' </summary>
        Private WithEvents gBrowser As DevExpress.XtraNavBar.NavBarGroup
        ''' <summary>
        ''' A DevExpress repository item holds editor settings that a bar edit item or grid column
        ''' uses to build its in-place editor. One item can serve several owners, so changing its
        ''' properties affects every owner that uses it. The numbered RepositoryItemTextEdit fields
        ''' are separate instances.
        ''' </summary>
        Private WithEvents RepositoryItemTextEdit3 As RepositoryItemTextEdit
        ''' <summary>
        ''' This DevExpress ToolTipController is a different object from tipTool, which is a
        ''' WinForms ToolTip. Each one shows tips only for the controls assigned to it, so setting a
        ''' tip on one has no effect on the other.
        ''' </summary>
        Private WithEvents tipConfroller As DevExpress.Utils.ToolTipController
        Private WithEvents RepositoryItemTextEdit4 As RepositoryItemTextEdit
        ''' <summary>
        ''' Each style button is a separate BarLargeButtonItem. Because each one is WithEvents, a
        ''' single handler can list several of them in its Handles clause and tell them apart by the
        ''' item passed in the event arguments.
        ''' </summary>
        Private WithEvents btnStyleAsphalt As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnStyleCarmel As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents menuAddTopCategory As System.Windows.Forms.MenuItem
        Private WithEvents btnStyleWindowsXP As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnStyleOfficeXP As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnStyleOffice2003 As DevExpress.XtraBars.BarLargeButtonItem
        ''' <summary>
        ''' A BarSubItem opens a submenu made of the item links added to it. Adding a style button
        ''' to the form does not place it in this submenu unless a link to it is added.
        ''' </summary>
        Private WithEvents subMenuStyle As DevExpress.XtraBars.BarSubItem
        Private WithEvents btnStyleGlassOceans As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnStyleLiquidSky As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnStyleCoffee As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnStyleStardust As DevExpress.XtraBars.BarLargeButtonItem

        ''' <summary>
        ''' LightTable is a type in this program. It is Public and WithEvents, so replacing the
        ''' object moves this form's handlers to the new instance.
        ''' </summary>
        Public WithEvents cLightTable As LightTable
        Private WithEvents btnOpenWith As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnReportImageDesign As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents subLaunchApplication As DevExpress.XtraBars.BarSubItem
        Private WithEvents menuDeleteCategory As System.Windows.Forms.MenuItem
        ''' <summary>
        ''' The four editor-launch buttons are declared in the order 1, 3, 4, 2. The order of field
        ''' declarations has no effect on behavior or on the order items appear in a menu.
        ''' </summary>
        Friend WithEvents btnLaunchEditor1 As DevExpress.XtraBars.BarLargeButtonItem
        Friend WithEvents btnLaunchEditor3 As DevExpress.XtraBars.BarLargeButtonItem
        Friend WithEvents btnLaunchEditor4 As DevExpress.XtraBars.BarLargeButtonItem
        Friend WithEvents btnLaunchEditor2 As DevExpress.XtraBars.BarLargeButtonItem
        Friend WithEvents treeKeywords As cSmartTree
        Private WithEvents panelContainer1 As DevExpress.XtraBars.Docking.DockPanel
        Private WithEvents btnWindowImageInfo As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnWindowCategories As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnWindowKeywords As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnWindowPreview As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnWindowSBS As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnWindowFC As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents menuAddCategory As System.Windows.Forms.MenuItem
        Private WithEvents btnWindowProjects As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnWindowLightTable As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnWindowHistogram As DevExpress.XtraBars.BarLargeButtonItem
        ''' <summary>
        ''' Public, so code outside the assembly can change this button's state, for example whether
        ''' it is enabled or visible.
        ''' </summary>
        Public WithEvents btnUpgradeCatalog As DevExpress.XtraBars.BarLargeButtonItem
        ''' <summary>
        ''' ctlImageProps and CtlImageProperties1 are two instances of ctlImageProperties, and each
        ''' keeps its own state. VB names ignore case, so a new member spelled like either name in
        ''' another case would clash with it.
        ''' </summary>
        Public WithEvents ctlImageProps As ctlImageProperties
        Public WithEvents CtlImageProperties1 As ctlImageProperties
        Private WithEvents btnSkinImaginary As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnSkinMoneyTwins As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnSkinLilian As DevExpress.XtraBars.BarLargeButtonItem
        ''' <summary>
        ''' A DefaultLookAndFeel component sets the look and feel for every DevExpress control that
        ''' keeps the default setting, across the application, not just on this form.
        ''' </summary>
        Friend WithEvents lafDefault As DevExpress.LookAndFeel.DefaultLookAndFeel
        ''' <summary>
        ''' Together with btnLightTableCaption1 to 3, declared further down, these make five
        ''' separate caption buttons. Grouping them in code is done per button, not by their shared
        ''' name prefix.
        ''' </summary>
        Private WithEvents btnLightTableCaption4 As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnLightTableCaption5 As DevExpress.XtraBars.BarLargeButtonItem
        ''' <summary>
        ''' A WinForms ContextMenu shows only the MenuItems added to its MenuItems collection.
        ''' Because it is WithEvents, a handler for its Popup event can adjust those items just
        ''' before the menu appears.
        ''' </summary>
        Private WithEvents menuCatContext As System.Windows.Forms.ContextMenu
        Private WithEvents btnHelpPurchase As DevExpress.XtraBars.BarLargeButtonItem
        ''' <summary>
        ''' This one is a BarButtonItem, while its skin neighbors are BarLargeButtonItems. Both
        ''' types raise ItemClick, so a Handles clause can list them together. Code that casts every
        ''' skin button to BarLargeButtonItem would fail on this item.
        ''' </summary>
        Private WithEvents btnSkinBlack As DevExpress.XtraBars.BarButtonItem
        Private WithEvents btnSkinBlue As DevExpress.XtraBars.BarLargeButtonItem
        ''' <summary>
        ''' ctlBrowseImages and ctlFileImages are two separate instances of the same control type.
        ''' State and handlers on one do not affect the other.
        ''' </summary>
        Private WithEvents ctlBrowseImages As ctlFileCabinet
        ''' <summary>
        ''' Friend, while ctlBrowseImages is Private. Only this instance can be reached by other
        ''' classes in the assembly.
        ''' </summary>
        Friend WithEvents ctlFileImages As ctlFileCabinet
        Private WithEvents barVideoMenu As DevExpress.XtraBars.BarSubItem
        Private WithEvents RepositoryItemTextEdit5 As RepositoryItemTextEdit
        Private WithEvents btnVideosEditingImages As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnVideosImageFinish As DevExpress.XtraBars.BarLargeButtonItem
        ''' <summary>
        ''' A generic designer name that gives no hint of its purpose. Find its caption and handlers
        ''' by searching for the field name before changing it.
        ''' </summary>
        Private WithEvents BarLargeButtonItem1 As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnSubmitCopyright As DevExpress.XtraBars.BarLargeButtonItem
        ''' <summary>
        ''' A DevExpress ImageCollection hands out images by index or by name. Inserting or removing
        ''' an image shifts the index of every image after it, and so changes what any index-based
        ''' user shows.
        ''' </summary>
        Public WithEvents imagesMisc As ImageCollection
        ''' <summary>
        ''' A DevExpress BarManager docks its bars into dock controls placed along the form's edges.
        ''' These four BarDockControl fields serve as those edges for barMGR's bars.
        ''' </summary>
        Private WithEvents BarDockControl1 As DevExpress.XtraBars.BarDockControl
        Private WithEvents BarDockControl2 As DevExpress.XtraBars.BarDockControl
        Private WithEvents BarDockControl3 As DevExpress.XtraBars.BarDockControl
        Private WithEvents BarDockControl4 As DevExpress.XtraBars.BarDockControl
        ''' <summary>
        ''' The priority buttons btnPriority0 to btnPriority9 are ten separate fields, declared
        ''' interleaved with other items. The digit in each name is only part of the name and is not
        ''' an index into any collection.
        ''' </summary>
        Friend WithEvents subPriority As DevExpress.XtraBars.BarSubItem
        Public WithEvents btnRecordEvent As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnSortPriority As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents RepositoryItemTextEdit1 As RepositoryItemTextEdit
        ''' <summary>
        ''' A BarEditItem shows an in-place editor built from its repository item, and its current
        ''' value is read and written through EditValue. RepositoryItemLookUpEdit1 and repGotoImage
        ''' are two different lookup repository items.
        ''' </summary>
        Private WithEvents btnGoto As DevExpress.XtraBars.BarEditItem
        Private WithEvents RepositoryItemLookUpEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
        Private WithEvents btnSortCaptureDate As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents subEdit As DevExpress.XtraBars.BarSubItem
        Private WithEvents btnImagePropertiesEXIF As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnImagePropertiesIPTC As DevExpress.XtraBars.BarLargeButtonItem
        ''' <summary>
        ''' The form declares both this WinForms MainMenu and the DevExpress bar barMainMenu. Each
        ''' shows only the items attached to it, so a new command must be added to whichever one the
        ''' user actually sees.
        ''' </summary>
        Public WithEvents menuMain As System.Windows.Forms.MainMenu
        ''' <summary>
        ''' Public ImageLists return images by index. Reordering or removing images shifts every
        ''' index that follows, which changes the icon shown by any item that refers to an image by
        ''' number.
        ''' </summary>
        Public WithEvents cBarImages As System.Windows.Forms.ImageList
        Public WithEvents cBarLargeImages As System.Windows.Forms.ImageList
        ''' <summary>
        ''' popupProjectMenu is a DevExpress PopupMenu of bar item links. contextProjectMenu, on the
        ''' next line, is a WinForms ContextMenu. They are separate menus with separate items.
        ''' </summary>
        Private WithEvents popupProjectMenu As DevExpress.XtraBars.PopupMenu
        Private WithEvents contextProjectMenu As System.Windows.Forms.ContextMenu
        ''' <summary>
        ''' A NavBarControl holds NavBarGroups, and each group lists item links. Public access lets
        ''' outside code add or select links in cProjects and in the Public groups declared next to
        ''' it.
        ''' </summary>
        Public WithEvents cProjects As DevExpress.XtraNavBar.NavBarControl
        Public WithEvents gShoots As DevExpress.XtraNavBar.NavBarGroup
        Private WithEvents btnMailImages As DevExpress.XtraBars.BarLargeButtonItem
        Public WithEvents gSubmissions As DevExpress.XtraNavBar.NavBarGroup
        Public WithEvents gBackups As DevExpress.XtraNavBar.NavBarGroup
        Public WithEvents gOffline As DevExpress.XtraNavBar.NavBarGroup
        Private WithEvents subLosslessJPEGtransforms1 As DevExpress.XtraBars.BarSubItem
        Private WithEvents subFile As DevExpress.XtraBars.BarSubItem
        Private WithEvents btnNewFilingFolder As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnFileOpenExternalFolder As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnOpen As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnFileSave As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnFileSaveAs As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnFileImages As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnSubmitImages As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnPageSetup As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnPrintPreview As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnPrintProofSheets As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnExit As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnCut As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnCopy As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnPaste As DevExpress.XtraBars.BarLargeButtonItem
        ''' <summary>
        ''' Like the other Edit menu buttons, this is a plain BarLargeButtonItem. Whether it shows
        ''' anything depends on the caption and visibility set for it.
        ''' </summary>
        Private WithEvents btnEditMooseMode As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnEditSelectAll As DevExpress.XtraBars.BarLargeButtonItem
        ''' <summary>
        ''' A DevExpress BarListItem shows each string in its Strings collection as a menu entry. It
        ''' raises ListItemClick with the chosen entry's index, not ItemClick. SportsPhotoResources
        ''' is a BarSubItem, a different type with different events.
        ''' </summary>
        Private WithEvents SportsResources As DevExpress.XtraBars.BarListItem
        Private WithEvents btnEditClearSelection As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents subColorCorrection As DevExpress.XtraBars.BarSubItem
        Private WithEvents btnColorMgmtOff As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnColorMgmtMonitor As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnColorMgmtProof As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnDigitalLoupe As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnUndo As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents subView As DevExpress.XtraBars.BarSubItem
        Friend WithEvents btnShowMarked As DevExpress.XtraBars.BarLargeButtonItem
        Friend WithEvents btnStatisticsWindow As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnToolbar As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents subSortedby As DevExpress.XtraBars.BarSubItem
        Private WithEvents btnDateOldestFirst As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnDateNewestFirst As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnNameAZ As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnNameZA As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents subLightTableStyle As DevExpress.XtraBars.BarSubItem
        Private WithEvents subThumbnailCaptions As DevExpress.XtraBars.BarSubItem
        Private WithEvents RepositoryItemTextEdit2 As RepositoryItemTextEdit
        Private WithEvents btnLightTableCaption1 As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnLightTableCaption2 As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnLightTableCaption3 As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents subLightTableLook As DevExpress.XtraBars.BarSubItem
        Private WithEvents btnLightTableLookPlain As DevExpress.XtraBars.BarLargeButtonItem
        ''' <summary>
        ''' A BarListItem like SportsResources and EditorialResources, so its entries come from its
        ''' Strings collection and are reported by index in ListItemClick. Reordering those strings
        ''' changes which index each entry reports.
        ''' </summary>
        Private WithEvents EventResources As DevExpress.XtraBars.BarListItem
        Private WithEvents btnLightTableLook3D As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnLightTableLookSlides As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents subImage As DevExpress.XtraBars.BarSubItem
        Private WithEvents btnShowHistogram As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnViewSlideshow As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnRenameImage As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents subLosslessJPEGtransforms As DevExpress.XtraBars.BarSubItem
        Private WithEvents btnJPEGClockwise As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnJPEGCounterclockwise As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnJPEG180degrees As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnBarPrevious As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnJPEGFlipHorizontal As DevExpress.XtraBars.BarLargeButtonItem
        ''' <summary>
        ''' barMGR is the BarManager that the bar items on this form are registered with. An item
        ''' has to belong to a bar manager before a bar or popup menu can show a link to it.
        ''' </summary>
        Private WithEvents barMGR As DevExpress.XtraBars.BarManager
        Private WithEvents btnBarNext As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnJPEGFlipVertical As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnJPEGMatchOriginal As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnImagePropertiesBatch As DevExpress.XtraBars.BarLargeButtonItem
        ''' <summary>
        ''' The long name is the field identifier as it stands. Renaming it means updating every
        ''' Handles clause and reference to it within frmMain.
        ''' </summary>
        Private WithEvents btnShowPreviewwithonly4stopsofLight As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents popupImageMenu As DevExpress.XtraBars.PopupMenu
        ''' <summary>
        ''' A BarSubItem, unlike SportsResources, which is a BarListItem. Its entries are linked bar
        ''' items that raise their own ItemClick events, rather than strings reported by index.
        ''' </summary>
        Private WithEvents SportsPhotoResources As DevExpress.XtraBars.BarSubItem
        Private WithEvents btnSetAsWallpaper As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnPriority1 As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnRecreateThumbnail As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnPriority2 As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents subTools As DevExpress.XtraBars.BarSubItem
        Private WithEvents btnPriority3 As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnToolsAutoRenameimages As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnPriority4 As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnToolsDeliveryMemo As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnPriority5 As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnToolsTravelReturn As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnPriority0 As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents EventPhotoResources As DevExpress.XtraBars.BarSubItem
        Private WithEvents btnCatalogOfflineMediaforArchiving As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnToolsOptions As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnToolsClearPreviewCache As DevExpress.XtraBars.BarLargeButtonItem
        ''' <summary>
        ''' A BarSubItem whose menu shows only the item links attached to it. Website buttons
        ''' declared in the other partial part of frmMain belong to the same class and can be linked
        ''' here like any other item.
        ''' </summary>
        Private WithEvents subWebSites As DevExpress.XtraBars.BarSubItem
        Private WithEvents btnDigitalProProductPage As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnDigitalProSupportResources As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnTorsaBex As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnProShootersLLC As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnCardinalPhoto As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnNikonUSATechSupportSite As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnwwwnikondigitalorg As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents subWindow As DevExpress.XtraBars.BarSubItem
        Private WithEvents btnWindowReset As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents subHelp As DevExpress.XtraBars.BarSubItem
        Private WithEvents btnHelpContents As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnHelpReadMe As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents EditorialResources As DevExpress.XtraBars.BarListItem
        ''' <summary>
        ''' The all-capital name is the identifier as declared. VB names ignore case, so a reference
        ''' written in any case resolves to this same field.
        ''' </summary>
        Private WithEvents btnIHAVELOSTIMAGESONMYCARD As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnPriority6 As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnBirdFilingGuidelines As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnPriority7 As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnHelpMammals As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnPriority8 As DevExpress.XtraBars.BarLargeButtonItem
        ''' <summary>
        ''' A BarStaticItem shows text set through its Caption and does not accept input.
        ''' LeftStatus, StatusCenter and StatusRight are three independent status items, so writing
        ''' to one leaves the others unchanged.
        ''' </summary>
        Private WithEvents LeftStatus As DevExpress.XtraBars.BarStaticItem
        Private WithEvents btnPriority9 As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents StatusCenter As DevExpress.XtraBars.BarStaticItem
        Private WithEvents StatusRight As DevExpress.XtraBars.BarStaticItem
        Private WithEvents btnLoadCard As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents ImageList1 As System.Windows.Forms.ImageList
        Private WithEvents EditorialPhotoResources As DevExpress.XtraBars.BarSubItem
        ''' <summary>
        ''' Sep1, Sep2 and Sep3 are ordinary BarLargeButtonItems. Like any other button they raise
        ''' ItemClick if clicked, unless they are disabled or hidden.
        ''' </summary>
        Private WithEvents Sep1 As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents Sep2 As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnLexarMedia As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnHelpIndex As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnHelpSearch As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents Sep3 As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnCascade1 As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnTileHorizontal1 As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnTileVertical1 As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnArrangeIcons1 As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents mnuGettingStartedPDF As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnHelpAbout As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents NaturePhotoResources As DevExpress.XtraBars.BarSubItem
        Private WithEvents cmdDeleteProject As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents subProjectMenu As DevExpress.XtraBars.BarSubItem
        Private WithEvents ImageList2 As System.Windows.Forms.ImageList
        Private WithEvents btnWindowSave As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnWindowLoad As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnImageRotateLeft As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnImageRotateRight As DevExpress.XtraBars.BarLargeButtonItem
        ''' <summary>
        ''' barMainMenu, barStatusBar and barDigitalPro are separate DevExpress Bars. An item
        ''' appears in a bar only through a link added to that bar, so one item can appear in
        ''' several bars at once.
        ''' </summary>
        Private WithEvents barMainMenu As DevExpress.XtraBars.Bar
        Private WithEvents barStatusBar As DevExpress.XtraBars.Bar
        Private WithEvents barDigitalPro As DevExpress.XtraBars.Bar
        Private WithEvents RepositoryItemButtonEdit1 As RepositoryItemButtonEdit
        ''' <summary>
        ''' A BarEditItem whose editor comes from a RepositoryItemButtonEdit such as
        ''' repBtnQuickFind. Presses on the editor's buttons raise ButtonClick on the repository
        ''' item, not ItemClick on this bar item.
        ''' </summary>
        Private WithEvents btnQuickFind As DevExpress.XtraBars.BarEditItem
        Private WithEvents RepositoryItemButtonEdit2 As RepositoryItemButtonEdit
        ''' <summary>
        ''' SimpleButton is a DevExpress button control placed on the form, not a bar item. It
        ''' raises Click rather than ItemClick.
        ''' </summary>
        Private WithEvents btnHelp As SimpleButton
        Private WithEvents repBtnQuickFind As RepositoryItemButtonEdit
        Private WithEvents repGotoImage As RepositoryItemLookUpEdit
        Private WithEvents btnVideosPublish As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnFileImagesLarge As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnSubmitImagesLarge As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnLoadCardLarge As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnPrintProofSheetLarge As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnDeleteLarge As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnFindLarge As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnEXIFInfo As DevExpress.XtraBars.BarLargeButtonItem
        ''' <summary>
        ''' Friend BarListItem. Its menu entries are the strings in its Strings collection, and
        ''' ListItemClick reports which entry was picked by its index.
        ''' </summary>
        Friend WithEvents listRecentFolders As DevExpress.XtraBars.BarListItem
        Private WithEvents btnWindowSaveAsDefault As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents subWindowList As DevExpress.XtraBars.BarSubItem
        ''' <summary>
        ''' Like listRecentFolders, this is a BarListItem, so a layout is chosen by the index of its
        ''' string. The string order must match whatever list that index is looked up in.
        ''' </summary>
        Private WithEvents listWindowLayouts As DevExpress.XtraBars.BarListItem
        Private WithEvents tipTool As System.Windows.Forms.ToolTip
        Private WithEvents btnWindowResetUser As DevExpress.XtraBars.BarLargeButtonItem
        ''' <summary>
        ''' A second Atalasoft WorkspaceViewer, separate from cHistoViewer. Each viewer holds and
        ''' shows its own image.
        ''' </summary>
        Private WithEvents cFloatViewerPicture As Atalasoft.Imaging.WinControls.WorkspaceViewer
        Private WithEvents btnFileCopyImage As DevExpress.XtraBars.BarLargeButtonItem
        ''' <summary>
        ''' Despite the btn prefix this is a BarSubItem, not a button. Its menu is built from the
        ''' item links attached to it, and any cast to BarLargeButtonItem would fail.
        ''' </summary>
        Private WithEvents btnHelpVideos As DevExpress.XtraBars.BarSubItem
        Private WithEvents btnVideosLayout As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnVideosOptions As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnVideosCardLoading As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnVideosViewingImages As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnVideosImageFiling As DevExpress.XtraBars.BarLargeButtonItem
        Private WithEvents btnVideosPriorityTags As DevExpress.XtraBars.BarLargeButtonItem
        'Required by the Windows Form Designer
        Private components As System.ComponentModel.IContainer

#End Region

#Region " dataViews "

        ''' <summary>
        ''' Both stay Nothing until created. Each XPCollection holds persistent objects read through
        ''' an XPO session, not plain values.
        ''' </summary>
        Private categories As XPCollection

#End Region

#Region "Global Variables"

        ''' <summary>
        ''' Atalasoft's Histogram holds pixel-count data from an image. This field is Nothing until
        ''' assigned, so members read through it throw until it is set.
        ''' </summary>
        Private pHist As Atalasoft.Imaging.ImageProcessing.Histogram
        ''' <summary>
        ''' Boolean fields start as False. This flag is therefore False on every new frmMain until
        ''' code sets it, and Friend access lets other classes in the assembly read or change it.
        ''' </summary>
        Friend bPreviewOkay As Boolean

        ''' <summary>
        ''' Shared, so there is one clImgView reference for the whole class, not one per window.
        ''' Every frmMain instance reads and writes the same value, and the object stays reachable
        ''' after the form that set it closes.
        ''' </summary>
        Public Shared pubImages As clImgView

        ''' <summary>
        ''' Friend Boolean that starts False. Each frmMain instance has its own copy, unlike the
        ''' Shared pubImages.
        ''' </summary>
        Friend IsInitializing As Boolean
        Private bLoupe As Boolean

        ''' <summary>
        ''' These form fields start as Nothing and keep their reference after the form closes. A
        ''' form shown with Show is disposed when it closes, so a kept reference must be checked
        ''' with IsDisposed before reuse. A form shown with ShowDialog is not disposed on close.
        ''' </summary>
        Friend fGetPhotos As frmLoadCardWiz 'show source to target images INTERNAL NOT PUBLIC

        ''' <summary>
        ''' Declared without New, so it holds no form until one is assigned. The check described for
        ''' fGetPhotos applies here too.
        ''' </summary>
        Private fPrintDialog As frmPrintDialog

        Public fImagePreview As frmImagePreview ' launches the image preview form
        Private fOptions As frmOptions
        Private fDelivery As frmDelivery

        Private fSubmission As frmSubmission
        Private fFileDialog As frmFileDialog
        Friend fBatchCaption As frmBatchCaption
        Private m_ImageProperties As frmImageProperties
        ''' <summary>
        ''' Starts False. Being Private, only frmMain code can change it.
        ''' </summary>
        Private pInItemClick As Boolean
        '==========================================================================================
        Private psLoadedFileName As String 'This is a variable that is used within cPageStatus. It is shared to the image preview popup.
        ''' <summary>
        ''' It starts as Nothing until assigned, and members such as Length throw on Nothing. Test
        ''' it with String.IsNullOrEmpty before use.
        ''' </summary>
        Public sImageFileLoaded As String
        'Group selections(defined here to keep track of last group selected for long hidden or collapsed panels
        Private selectedLink As DevExpress.XtraNavBar.NavBarItemLink

        Public gBrowseQuit As Boolean 'this global variable stops execution of the Browse Thread.
        ''' <summary>
        ''' An Integer field starts at 0, and 0 is also a valid first index. So 0 alone cannot tell
        ''' an unset index from the first item.
        ''' </summary>
        Public gBrowseIndex As Integer
        '===============================================================================
#End Region
#Region "Global Functions/Subs"
        ''' <summary>
        ''' Starts False. The form only changes it if code in the class sets it.
        ''' </summary>
        Private gfMooseMode As Boolean 'set true to show bogus items.


#End Region


#Region "Global Objects"
        ' global object definitions--------------------------------------------------------------
        Friend mBox As XtraMessageBox ' global solution for various message boxes
        ''' <summary>
        ''' Starts False for each new frmMain. Being Private, only this class can change it.
        ''' </summary>
        Private bOkayToEnd As Boolean
        Public bMouseDown As Boolean
#End Region
#Region "Private Functions/Subs"

        ''' <summary>
        ''' A Const is substituted at compile time wherever it is used, so changing 16 here changes
        ''' every use after rebuilding. As a Short it widens to Integer when compared with Integer
        ''' values.
        ''' </summary>
        Private Const BUTTON_DIGITAL_LOUPE As Short = 16
#End Region

#Region " Variables "

        Private m_bEditing As Boolean
        ''' <summary>
        ''' Despite the lng prefix this is an Integer, which is 32 bits in VB.NET, while Long is 64
        ''' bits. Values above 2,147,483,647 would overflow it. It starts at 0.
        ''' </summary>
        Private m_lngCurrIndex As Integer
#End Region

#Region " Properties "

        ''' <summary>
        ''' A plain field inside the Properties region, not a property. It starts as Nothing, so
        ''' code that restores a cursor from it must handle that case.
        ''' </summary>
        Private currentCursor As Cursor

#End Region

    End Class
End Namespace
