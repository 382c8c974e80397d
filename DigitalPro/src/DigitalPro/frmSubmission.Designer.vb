Namespace DigitalPro
Partial Class frmSubmission
    Inherits DevExpress.XtraEditors.XtraForm

    Public WithEvents chkPhotoInfo As DevExpress.XtraEditors.CheckEdit
    Public WithEvents lblWatermark As System.Windows.Forms.Label
    Public WithEvents lblSharpening As System.Windows.Forms.Label
    Public WithEvents lblThreshhold As System.Windows.Forms.Label
    Public WithEvents lblRadius As System.Windows.Forms.Label
    Public WithEvents lblAmount As System.Windows.Forms.Label
    Public WithEvents lblPixels As System.Windows.Forms.Label
    Public WithEvents Frame2 As DevExpress.XtraEditors.GroupControl
    Public WithEvents lstImages As System.Windows.Forms.ListBox
    Public WithEvents Frame1 As DevExpress.XtraEditors.GroupControl
    Public WithEvents CancelButton_Renamed As DevExpress.XtraEditors.SimpleButton
    Public WithEvents OKButton As DevExpress.XtraEditors.SimpleButton
    Public WithEvents ctlWeb As AxDPWEBLib.AxDPWeb
    Public WithEvents Label1 As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents optDest As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
    Friend WithEvents ctlImagePreview As Atalasoft.Imaging.WinControls.WorkspaceViewer
    Friend WithEvents btnWebAdvanced As DevExpress.XtraEditors.SimpleButton
    Public WithEvents btnWatermarkFont As DevExpress.XtraEditors.SimpleButton
    Public WithEvents lblWatermarkFont As System.Windows.Forms.Label
    Friend WithEvents chkSharpenAdaptive As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkInterpolateLanczos As DevExpress.XtraEditors.CheckEdit
    Public WithEvents chkAutoLevel As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents cmbRawSubmit As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents chkDropShadow As DevExpress.XtraEditors.CheckEdit
    Public WithEvents chkMagicColor As DevExpress.XtraEditors.CheckEdit
    Public WithEvents chkPortraitMagic As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents GroupControl1 As DevExpress.XtraEditors.GroupControl
    Public WithEvents chkZIPFile As DevExpress.XtraEditors.CheckEdit
    Public WithEvents chkZIPIncludeWeb As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtPassword As DevExpress.XtraEditors.TextEdit
    Public WithEvents chkRemoveWhenZipped As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents ToolTipController1 As DevExpress.Utils.ToolTipController
    Public WithEvents chkZIPEmail As DevExpress.XtraEditors.CheckEdit
End Class
End Namespace
