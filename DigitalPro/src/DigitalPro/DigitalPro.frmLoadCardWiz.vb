' Declares the controls of a DevExpress XtraForm dialog as public WithEvents fields of a partial
' class, so other code can reach them and handlers can bind to their events with Handles clauses.
Namespace DigitalPro
Partial Friend Class frmLoadCardWiz
    Inherits DevExpress.XtraEditors.XtraForm

    Public WithEvents frmTag As DevExpress.XtraEditors.GroupControl
    Public WithEvents chkICCProfile As DevExpress.XtraEditors.CheckEdit
    Public WithEvents chkPhotoInfo As DevExpress.XtraEditors.CheckEdit
    Public WithEvents chkEXIFInfo As DevExpress.XtraEditors.CheckEdit
    Public WithEvents Frame2 As DevExpress.XtraEditors.GroupControl
    ''' <summary>
    ''' This is a standard Windows Forms TextBox, not a DevExpress editor, so its members differ
    ''' from the CheckEdit fields beside it.
    ''' </summary>
    Public WithEvents txtImageRename As System.Windows.Forms.TextBox
    Public WithEvents chkImageRename As DevExpress.XtraEditors.CheckEdit
    Public WithEvents btnBackupFolder As DevExpress.XtraEditors.SimpleButton
    Public WithEvents chkBackupFolder As DevExpress.XtraEditors.CheckEdit
    Public WithEvents lblBackupFolder As System.Windows.Forms.Label
    Public WithEvents btnPatternHelpImage As DevExpress.XtraEditors.SimpleButton
    Public WithEvents optUseFolderNames As System.Windows.Forms.RadioButton
    Public WithEvents chkLoadAdditionalReaders As DevExpress.XtraEditors.CheckEdit
End Class
End Namespace
