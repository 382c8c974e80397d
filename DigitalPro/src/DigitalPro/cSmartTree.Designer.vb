Namespace DigitalPro
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class cSmartTree
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents barMgr As DevExpress.XtraBars.BarManager
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents btnAddNode As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents treeControl As DigitalPro.cTree
    Friend WithEvents btnAddFolder As DevExpress.XtraBars.BarLargeButtonItem

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(cSmartTree))
        Me.barMgr = New DevExpress.XtraBars.BarManager(Me.components)
        Me.barButtons = New DevExpress.XtraBars.Bar
        Me.btnAddFolder = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnAddNode = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnDelete = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnExpandAll = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnCollapseAll = New DevExpress.XtraBars.BarLargeButtonItem
        Me.Bar1 = New DevExpress.XtraBars.Bar
        Me.btnApply = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnCancel = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnRefresh = New DevExpress.XtraBars.BarLargeButtonItem
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl
        Me.tipController = New DevExpress.Utils.ToolTipController(Me.components)
        Me.treeControl = New DigitalPro.cTree
        Me.menuPopup = New DevExpress.XtraBars.PopupMenu(Me.components)
        CType(Me.barMgr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.treeControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.menuPopup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'barMgr
        '
        Me.barMgr.Bars.AddRange(New DevExpress.XtraBars.Bar() {Me.barButtons, Me.Bar1})
        Me.barMgr.DockControls.Add(Me.barDockControlTop)
        Me.barMgr.DockControls.Add(Me.barDockControlBottom)
        Me.barMgr.DockControls.Add(Me.barDockControlLeft)
        Me.barMgr.DockControls.Add(Me.barDockControlRight)
        Me.barMgr.Form = Me
        Me.barMgr.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.btnAddFolder, Me.btnAddNode, Me.btnDelete, Me.btnRefresh, Me.btnExpandAll, Me.btnCollapseAll, Me.btnApply, Me.btnCancel})
        Me.barMgr.MaxItemId = 9
        Me.barMgr.MdiMenuMergeStyle = DevExpress.XtraBars.BarMdiMenuMergeStyle.OnlyWhenChildMaximized
        Me.barMgr.StatusBar = Me.Bar1
        Me.barMgr.ToolTipController = Me.tipController
        '
        'barButtons
        '
        Me.barButtons.BarName = "Buttons"
        Me.barButtons.DockCol = 0
        Me.barButtons.DockRow = 0
        Me.barButtons.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.barButtons.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnAddFolder), New DevExpress.XtraBars.LinkPersistInfo(Me.btnAddNode), New DevExpress.XtraBars.LinkPersistInfo(Me.btnDelete), New DevExpress.XtraBars.LinkPersistInfo(Me.btnExpandAll), New DevExpress.XtraBars.LinkPersistInfo(Me.btnCollapseAll)})
        Me.barButtons.OptionsBar.AllowQuickCustomization = False
        Me.barButtons.OptionsBar.DisableClose = True
        Me.barButtons.OptionsBar.DisableCustomization = True
        Me.barButtons.OptionsBar.DrawDragBorder = False
        Me.barButtons.OptionsBar.UseWholeRow = True
        Me.barButtons.Text = "Commands"
        '
        'btnAddFolder
        '
        Me.btnAddFolder.Caption = "Add Folder"
        Me.btnAddFolder.Glyph = CType(resources.GetObject("btnAddFolder.Glyph"), System.Drawing.Image)
        Me.btnAddFolder.Hint = "Add a new top level Category or Keyword Group"
        Me.btnAddFolder.Id = 0
        Me.btnAddFolder.Name = "btnAddFolder"
        '
        'btnAddNode
        '
        Me.btnAddNode.Caption = "Add Node"
        Me.btnAddNode.Glyph = CType(resources.GetObject("btnAddNode.Glyph"), System.Drawing.Image)
        Me.btnAddNode.Hint = "Add a new Category or Keyword under the selected node"
        Me.btnAddNode.Id = 1
        Me.btnAddNode.Name = "btnAddNode"
        '
        'btnDelete
        '
        Me.btnDelete.Caption = "Delete"
        Me.btnDelete.Glyph = CType(resources.GetObject("btnDelete.Glyph"), System.Drawing.Image)
        Me.btnDelete.Hint = "Delete the selected Category or Keyword"
        Me.btnDelete.Id = 2
        Me.btnDelete.Name = "btnDelete"
        '
        'btnExpandAll
        '
        Me.btnExpandAll.Caption = "Expand All"
        Me.btnExpandAll.Glyph = CType(resources.GetObject("btnExpandAll.Glyph"), System.Drawing.Image)
        Me.btnExpandAll.Id = 4
        Me.btnExpandAll.Name = "btnExpandAll"
        '
        'btnCollapseAll
        '
        Me.btnCollapseAll.Caption = "Collapse All"
        Me.btnCollapseAll.Glyph = CType(resources.GetObject("btnCollapseAll.Glyph"), System.Drawing.Image)
        Me.btnCollapseAll.Id = 5
        Me.btnCollapseAll.Name = "btnCollapseAll"
        '
        'Bar1
        '
        Me.Bar1.BarName = "Custom 2"
        Me.Bar1.CanDockStyle = DevExpress.XtraBars.BarCanDockStyle.Bottom
        Me.Bar1.DockCol = 0
        Me.Bar1.DockRow = 0
        Me.Bar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Bottom
        Me.Bar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnApply), New DevExpress.XtraBars.LinkPersistInfo(Me.btnCancel), New DevExpress.XtraBars.LinkPersistInfo(Me.btnRefresh)})
        Me.Bar1.OptionsBar.AllowQuickCustomization = False
        Me.Bar1.OptionsBar.DrawDragBorder = False
        Me.Bar1.OptionsBar.UseWholeRow = True
        Me.Bar1.Text = "Custom 2"
        '
        'btnApply
        '
        Me.btnApply.Border = DevExpress.XtraEditors.Controls.BorderStyles.Office2003
        Me.btnApply.Caption = "Apply"
        Me.btnApply.Id = 6
        Me.btnApply.Name = "btnApply"
        '
        'btnCancel
        '
        Me.btnCancel.Border = DevExpress.XtraEditors.Controls.BorderStyles.Office2003
        Me.btnCancel.Caption = "Cancel"
        Me.btnCancel.Id = 7
        Me.btnCancel.Name = "btnCancel"
        '
        'btnRefresh
        '
        Me.btnRefresh.Caption = "Refresh"
        Me.btnRefresh.Glyph = CType(resources.GetObject("btnRefresh.Glyph"), System.Drawing.Image)
        Me.btnRefresh.Id = 3
        Me.btnRefresh.Name = "btnRefresh"
        '
        'treeControl
        '
        Me.treeControl.AllowDrop = True
        Me.treeControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.treeControl.Location = New System.Drawing.Point(0, 30)
        Me.treeControl.Name = "treeControl"
        Me.treeControl.OptionsBehavior.AutoFocusNewNode = True
        Me.treeControl.OptionsBehavior.AutoMoveRowFocus = True
        Me.treeControl.OptionsBehavior.Editable = False
        Me.treeControl.OptionsMenu.EnableColumnMenu = False
        Me.treeControl.OptionsMenu.EnableFooterMenu = False
        Me.treeControl.OptionsView.ShowColumns = False
        Me.treeControl.OptionsView.ShowIndicator = False
        Me.treeControl.ShowButtonMode = DevExpress.XtraTreeList.ShowButtonModeEnum.ShowAlways
        Me.treeControl.Size = New System.Drawing.Size(248, 140)
        Me.treeControl.TabIndex = 4
        '
        'menuPopup
        '
        Me.menuPopup.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnAddFolder), New DevExpress.XtraBars.LinkPersistInfo(Me.btnAddNode), New DevExpress.XtraBars.LinkPersistInfo(Me.btnDelete), New DevExpress.XtraBars.LinkPersistInfo(Me.btnRefresh)})
        Me.menuPopup.Manager = Me.barMgr
        Me.menuPopup.Name = "menuPopup"
        '
        'cSmartTree
        '
        Me.Controls.Add(Me.treeControl)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.Name = "cSmartTree"
        Me.Size = New System.Drawing.Size(248, 200)
        CType(Me.barMgr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.treeControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.menuPopup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnExpandAll As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnCollapseAll As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents tipController As DevExpress.Utils.ToolTipController
    Friend WithEvents Bar1 As DevExpress.XtraBars.Bar
    Friend WithEvents barButtons As DevExpress.XtraBars.Bar
    Friend WithEvents menuPopup As DevExpress.XtraBars.PopupMenu
    Friend WithEvents btnApply As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnCancel As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnRefresh As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnDelete As DevExpress.XtraBars.BarLargeButtonItem
End Class
End Namespace
