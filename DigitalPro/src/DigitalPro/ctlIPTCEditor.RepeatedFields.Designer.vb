Imports DevExpress.XtraEditors.Repository
Namespace DigitalPro
Partial Class ctlIPTCEditor
    Inherits DevExpress.XtraEditors.XtraUserControl

    Friend WithEvents txtIPTCCreatorEmailWork As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtIPTCCreatorURLWork As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblIPTCGenre As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtIPTCUsageTerms As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LayoutControlItem28 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents TreeListColumn1 As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents TreeListColumn2 As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents cmbRating As System.Windows.Forms.ComboBox
    Friend WithEvents txtIPTCLocation As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LayoutControlItem25 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem8 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem7 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem34 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem6 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem10 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem27 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem4 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem39 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lookupEditSubject As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LayoutControlItem30 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lookupEditScene As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LayoutControlItem29 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents ctlIPTCDateTime As DevExpress.XtraEditors.DateEdit
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem26 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem31 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem11 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents layoutMainGroup As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents layoutGroupImageData As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents tabGroupIPTCData As DevExpress.XtraLayout.TabbedControlGroup
    Friend WithEvents layoutGroupCreatorInfo As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents layoutGroupXMPViewer As DevExpress.XtraLayout.LayoutControlGroup

End Class
End Namespace
