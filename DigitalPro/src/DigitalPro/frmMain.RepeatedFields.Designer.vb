Namespace DigitalPro
Partial Class frmMain
    Inherits DevExpress.XtraEditors.XtraForm

    Friend WithEvents btnFind As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnEXIFInfo As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents listRecentFolders As DevExpress.XtraBars.BarListItem
    Friend WithEvents btnWindowSaveAsDefault As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents subWindowList As DevExpress.XtraBars.BarSubItem
    Friend WithEvents listWindowLayouts As DevExpress.XtraBars.BarListItem
    Public WithEvents tipTool As System.Windows.Forms.ToolTip
    Friend WithEvents btnBarPrevious As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnBarNext As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnWindowResetUser As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents cFloatViewerPicture As Atalasoft.Imaging.WinControls.WorkspaceViewer
    Friend WithEvents btnFileCopyImage As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnHelpVideos As DevExpress.XtraBars.BarSubItem
    Friend WithEvents btnVideosLayout As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnVideosOptions As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnVideosCardLoading As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnVideosViewingImages As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnVideosImageFiling As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnVideosPriorityTags As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnVideosPublish As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents NaturePhotoResources As DevExpress.XtraBars.BarSubItem
    Friend WithEvents EditorialPhotoResources As DevExpress.XtraBars.BarSubItem
    Friend WithEvents EditorialResources As DevExpress.XtraBars.BarListItem
    Friend WithEvents EventPhotoResources As DevExpress.XtraBars.BarSubItem
    Friend WithEvents SportsPhotoResources As DevExpress.XtraBars.BarSubItem
    Friend WithEvents RepositoryItemTextEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents EventResources As DevExpress.XtraBars.BarListItem
    Friend WithEvents SportsResources As DevExpress.XtraBars.BarListItem
    Friend WithEvents btnMailImages As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnHelp As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnRecordEvent As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents menuCatContext As System.Windows.Forms.ContextMenu
    Friend WithEvents menuAddCategory As System.Windows.Forms.MenuItem
    Friend WithEvents menuDeleteCategory As System.Windows.Forms.MenuItem
    Friend WithEvents menuAddTopCategory As System.Windows.Forms.MenuItem
    Friend WithEvents menuCatRefresh As System.Windows.Forms.MenuItem
    Friend WithEvents btnSortPriority As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnSortCaptureDate As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents lstGlyphs As System.Windows.Forms.ImageList
    Friend WithEvents RepositoryItemTextEdit2 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents subCatalog As DevExpress.XtraBars.BarSubItem
    Friend WithEvents subUtilities As DevExpress.XtraBars.BarSubItem
    Friend WithEvents mnuDBCompact As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents mnuDBBackup As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents mnuDBRestore As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents mnuDBStats As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents comImagePreview As Atalasoft.Imaging.WinControls.WorkspaceViewer
    Friend WithEvents btnReportEvents As DevExpress.XtraBars.BarLargeButtonItem

End Class
End Namespace
