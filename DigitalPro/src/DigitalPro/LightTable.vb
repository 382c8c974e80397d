' Declares a DevExpress-based user control: its bar manager, toolbars, sub-menus, large buttons,
' popup menus, editor repository items and image lists, plus a few fields of editing and layout
' state. The constructor runs InitializeComponent, which creates these controls and assigns them
' to the fields. Until that call each field holds Nothing, so no code may touch a control before
' construction finishes. Dispose frees the components container only on an explicit dispose and
' then passes control to the base class. Because the class is Partial, its other parts share these
' fields and can handle their events.
#Region "Imports"
Imports System.Drawing.Imaging
Imports System.Management
Imports Microsoft.Win32
Imports DP = DigitalPro.Common
Imports DigitalPro.Constants
Imports DigitalPro.SharedProcedures
Imports DigitalPro.ImagePrinting
#End Region

Namespace DigitalPro
    Partial Friend Class LightTable
        Inherits DevExpress.XtraEditors.XtraUserControl

#Region "Controls"
        ''' <summary>
        ''' Each control is declared Friend WithEvents, so any handler with a matching Handles
        ''' clause is attached when a control is assigned to its field and detached when the field
        ''' is reassigned. Renaming or retyping one of these fields breaks every Handles clause that
        ''' names it.
        ''' </summary>
        Friend WithEvents RepositoryItemLookUpEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
        Friend WithEvents listLargeImages As System.Windows.Forms.ImageList
        Friend WithEvents btnGoto As DevExpress.XtraBars.BarEditItem
        Friend WithEvents RepositoryItemTextEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
        Friend WithEvents btnSortCaptureDate As DevExpress.XtraBars.BarLargeButtonItem
        Friend WithEvents btnSortPriority As DevExpress.XtraBars.BarLargeButtonItem
        Friend WithEvents btnFindByDateDay As DevExpress.XtraBars.BarLargeButtonItem
        Friend WithEvents subRotate As DevExpress.XtraBars.BarSubItem
        ''' <summary>
        ''' The BarManager owns the bars, sub-items and buttons below. Items that are not registered
        ''' with it through InitializeComponent do not show up on its bars or menus.
        ''' </summary>
        Friend WithEvents barMgr As DevExpress.XtraBars.BarManager
        Friend WithEvents btnSortOldestFirst As DevExpress.XtraBars.BarLargeButtonItem
        Friend WithEvents btnFindByDateHour As DevExpress.XtraBars.BarLargeButtonItem
        Friend WithEvents btnRotateLeft As DevExpress.XtraBars.BarLargeButtonItem
        Friend WithEvents cBarImages As System.Windows.Forms.ImageList
        Friend WithEvents btnLayoutRefresh As DevExpress.XtraBars.BarLargeButtonItem
        Friend WithEvents btnSortFileType As DevExpress.XtraBars.BarLargeButtonItem
        Friend WithEvents btnSortDateNewest As DevExpress.XtraBars.BarLargeButtonItem
        Friend WithEvents btnSelectAll As DevExpress.XtraBars.BarLargeButtonItem
        Friend WithEvents btnRotateRight As DevExpress.XtraBars.BarLargeButtonItem
        Friend WithEvents subSortDate As DevExpress.XtraBars.BarSubItem
        Friend WithEvents btnShowPriority As DevExpress.XtraBars.BarLargeButtonItem
        Friend WithEvents btnSortZA As DevExpress.XtraBars.BarLargeButtonItem
        Friend WithEvents btnFindByDateWeek As DevExpress.XtraBars.BarLargeButtonItem
        Friend WithEvents BarAndDockingController1 As DevExpress.XtraBars.BarAndDockingController
        Friend WithEvents btnFindByDateMinute As DevExpress.XtraBars.BarLargeButtonItem
        Friend WithEvents btnSortAZ As DevExpress.XtraBars.BarLargeButtonItem
        Friend WithEvents subSortBy As DevExpress.XtraBars.BarSubItem
        Friend WithEvents subLayout As DevExpress.XtraBars.BarSubItem
        Friend WithEvents subPriorities As DevExpress.XtraBars.BarSubItem
        Friend WithEvents btnLayoutSlide5 As DevExpress.XtraBars.BarLargeButtonItem
        Friend WithEvents btnLayoutSlide4 As DevExpress.XtraBars.BarLargeButtonItem
        Friend WithEvents btnLayoutPanorama As DevExpress.XtraBars.BarLargeButtonItem
        Friend WithEvents btnLayoutFixed200 As DevExpress.XtraBars.BarLargeButtonItem
        Friend WithEvents btnLayoutThumbnails As DevExpress.XtraBars.BarLargeButtonItem
        Friend WithEvents btnLayoutSlideVerticalWide As DevExpress.XtraBars.BarLargeButtonItem
        Friend WithEvents btnLayoutSlide2x2 As DevExpress.XtraBars.BarLargeButtonItem
        Friend WithEvents btnFindByDateMonth As DevExpress.XtraBars.BarLargeButtonItem
        Friend WithEvents subImageFindDate As DevExpress.XtraBars.BarSubItem
        Friend WithEvents btnConvertBatchPS As DevExpress.XtraBars.BarLargeButtonItem
        Friend WithEvents btnImageBatchCaption As DevExpress.XtraBars.BarLargeButtonItem
        Friend WithEvents btnLayoutSlideVertical As DevExpress.XtraBars.BarLargeButtonItem
        Friend WithEvents btnImageDelete As DevExpress.XtraBars.BarLargeButtonItem
        Friend WithEvents btnEditEditor1 As DevExpress.XtraBars.BarLargeButtonItem
        Friend WithEvents btnEditEditor2 As DevExpress.XtraBars.BarLargeButtonItem
        Friend WithEvents btnEditEditor3 As DevExpress.XtraBars.BarLargeButtonItem
        Friend WithEvents btnPriority00 As DevExpress.XtraBars.BarLargeButtonItem
        Friend WithEvents btnEditEditor4 As DevExpress.XtraBars.BarLargeButtonItem
        Friend WithEvents btnPriority05 As DevExpress.XtraBars.BarLargeButtonItem
        Friend WithEvents btnPriority04 As DevExpress.XtraBars.BarLargeButtonItem
        Friend WithEvents btnPriority03 As DevExpress.XtraBars.BarLargeButtonItem
        Friend WithEvents RepositoryItemCaptionEdit As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
        Friend WithEvents subEdit As DevExpress.XtraBars.BarSubItem
        Friend WithEvents RepositoryItemColorEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemColorEdit
        Friend WithEvents btnPriority02 As DevExpress.XtraBars.BarLargeButtonItem
        Friend WithEvents btnEditEditorDefault As DevExpress.XtraBars.BarLargeButtonItem
        Friend WithEvents btnPriority01 As DevExpress.XtraBars.BarLargeButtonItem
        ''' <summary>
        ''' The two PopupMenu fields are context menus that are shown on demand, unlike the Bar
        ''' fields, which stay docked through the BarDockControl fields.
        ''' </summary>
        Friend WithEvents popupLTMenu As DevExpress.XtraBars.PopupMenu
        Friend WithEvents subImageMenu As DevExpress.XtraBars.BarSubItem
        Friend WithEvents BarSubItem1 As DevExpress.XtraBars.BarSubItem
        Friend WithEvents btnImageEditRawDefault As DevExpress.XtraBars.BarLargeButtonItem
        Friend WithEvents btnImageEditRawWith As DevExpress.XtraBars.BarSubItem
        Friend WithEvents subPriority As DevExpress.XtraBars.BarSubItem
        Friend WithEvents btnImageEditRawEditor1 As DevExpress.XtraBars.BarLargeButtonItem
        Friend WithEvents editCaption As DevExpress.XtraBars.BarEditItem
        Friend WithEvents btnShowSelected As DevExpress.XtraBars.BarLargeButtonItem
        Friend WithEvents btnImageEditRawEditor2 As DevExpress.XtraBars.BarLargeButtonItem
        ''' <summary>
        ''' This is the only control here that comes from an ActiveX wrapper (the Ax prefix) rather
        ''' than from WinForms or DevExpress. It therefore needs its COM component registered on the
        ''' machine, or InitializeComponent fails when it creates the control.
        ''' </summary>
        Friend WithEvents ImgList As AxIMGLISTLib.AxImgList
        Friend WithEvents LTCommands As DevExpress.XtraBars.Bar
        Friend WithEvents BarDockControl4 As DevExpress.XtraBars.BarDockControl
        Friend WithEvents btnImageEditRawEditor3 As DevExpress.XtraBars.BarLargeButtonItem
        Friend WithEvents BarDockControl3 As DevExpress.XtraBars.BarDockControl
        Friend WithEvents btnKeywordAdd As DevExpress.XtraBars.BarEditItem
        Friend WithEvents btnImageEditRawEditor4 As DevExpress.XtraBars.BarLargeButtonItem
        Friend WithEvents BarDockControl2 As DevExpress.XtraBars.BarDockControl
        Friend WithEvents BarDockControl1 As DevExpress.XtraBars.BarDockControl
        ''' <summary>
        ''' A PersistentRepository holds repository items, such as the lookup, text and color edits
        ''' above, that more than one editor can share. Changing a shared item changes every editor
        ''' that uses it.
        ''' </summary>
        Friend WithEvents PersistentRepository1 As DevExpress.XtraEditors.Repository.PersistentRepository
        Friend WithEvents RepositoryItemLookUpEditKeyword As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
        Friend WithEvents subImageProperties As DevExpress.XtraBars.BarSubItem
        Friend WithEvents barLightTable As DevExpress.XtraBars.Bar
        Friend WithEvents Bar1 As DevExpress.XtraBars.Bar
        Friend WithEvents btnImagePropertiesHistory As DevExpress.XtraBars.BarLargeButtonItem
        Friend WithEvents btnImagePropertiesEXIF As DevExpress.XtraBars.BarLargeButtonItem
        Friend WithEvents btnImagePropertiesGPS As DevExpress.XtraBars.BarLargeButtonItem
        Friend WithEvents btnLayoutWindowsFolder As DevExpress.XtraBars.BarLargeButtonItem
        Friend WithEvents PopupRawMenu As DevExpress.XtraBars.PopupMenu
        Friend WithEvents btnImagePropertiesIPTC As DevExpress.XtraBars.BarLargeButtonItem

        'Required by the Windows Form Designer
        Private components As System.ComponentModel.IContainer
#End Region

#Region "Class variable declarations"
        'this structure is used by the GetCursorPos function to return the current mouse location
        Private pMouse As DP.MouseLocation

        'used by the ImageCaptionEdit procedure to keep track of if the caption edit box has been entered
        Friend CaptionEdited As Boolean = False

        'used by the ImageKeywordEdit procedure to keep track of if the keyword edit box has been entered
        Friend KeywordEdited As Boolean = False

        ''' <summary>
        ''' Starts at 1 and not at 0, so code that reads it before any change sees one caption line.
        ''' </summary>
        Private mvar_CaptionLines As Integer = 1

        ''' <summary>
        ''' Has no initializer, so it starts at the Integer default of 0.
        ''' </summary>
        Private glIndex As Integer

        ''' <summary>
        ''' The path is relative and has no hive prefix, so a hive such as the current user must be
        ''' picked when the key is opened through Microsoft.Win32. The trailing backslash lets a
        ''' name be joined directly onto it, for example the path followed by Layout gives one key
        ''' path with no extra separator.
        ''' </summary>
        Private Const DP_LIGHTTABLE_LAYOUT_PATH As String = "Software\ZalbeZa\DigitalPro\LightTableLayout4250\"

        ''' <summary>
        ''' Starts at -1, a value outside the range of any zero-based index, so code can tell that
        ''' no cell has been recorded yet.
        ''' </summary>
        Private lastCell As Integer = -1

#End Region

        ''' <summary>
        ''' InitializeComponent must be the first call: every Friend WithEvents field above stays
        ''' Nothing until it runs. Code added after it can rely on the controls existing, but code
        ''' placed before it cannot.
        ''' </summary>
        Public Sub New()
            'This call is required by the Windows Form Designer.
            InitializeComponent()
        End Sub

        'UserControl overrides dispose to clean up the component list.
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            ' disposing is True only on an explicit Dispose call. On the finalizer path it is
            ' False, and managed objects such as the container must not be touched then, because
            ' they may already have been finalized.
            If disposing Then
                ' The guard covers a container that was never created. Disposing the container
                ' disposes each component added to it.
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
            ' The base class is called last and on both paths, so the control's own handle and
            ' resources are released after the components that depend on it.
            MyBase.Dispose(disposing)
        End Sub

    End Class
End Namespace
