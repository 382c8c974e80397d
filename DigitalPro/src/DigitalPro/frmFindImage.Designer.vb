Namespace DigitalPro
Friend Partial Class frmFindImage
  Inherits DevExpress.XtraEditors.XtraForm

  Friend WithEvents chkCategories As System.Windows.Forms.CheckBox
  Friend WithEvents chkKeywords As System.Windows.Forms.CheckBox
  Friend WithEvents gridImages As DevExpress.XtraGrid.Views.BandedGrid.AdvBandedGridView
  Friend WithEvents bandImage As DevExpress.XtraGrid.Views.BandedGrid.GridBand
  Friend WithEvents bandEXIF As DevExpress.XtraGrid.Views.BandedGrid.GridBand
  Friend WithEvents bandIPTC As DevExpress.XtraGrid.Views.BandedGrid.GridBand
  Friend WithEvents bandGPS As DevExpress.XtraGrid.Views.BandedGrid.GridBand
  Friend WithEvents bandAdditional As DevExpress.XtraGrid.Views.BandedGrid.GridBand
  Friend WithEvents btnPrintReport As DevExpress.XtraEditors.SimpleButton
  Friend WithEvents btnHTML As DevExpress.XtraEditors.SimpleButton
  Friend WithEvents btnExportXLS As DevExpress.XtraEditors.SimpleButton
  Friend WithEvents btnExportText As DevExpress.XtraEditors.SimpleButton
  Friend WithEvents chkSearchFolder As System.Windows.Forms.CheckBox
  Friend WithEvents ctlDateFrom As DevExpress.XtraEditors.DateEdit
  Friend WithEvents chkDateAfter As DevExpress.XtraEditors.CheckEdit
  Friend WithEvents chkDateBefore As DevExpress.XtraEditors.CheckEdit
  Friend WithEvents ctlDateTo As DevExpress.XtraEditors.DateEdit
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents Label5 As System.Windows.Forms.Label
  Friend WithEvents btnClearCategories As DevExpress.XtraEditors.SimpleButton
  Friend WithEvents btnClearKeywords As DevExpress.XtraEditors.SimpleButton
  Friend WithEvents Label6 As System.Windows.Forms.Label
  Friend WithEvents txtInFileName As System.Windows.Forms.TextBox
  Friend WithEvents btnHelp As DevExpress.XtraEditors.SimpleButton
  Friend WithEvents txtInCaption As System.Windows.Forms.TextBox
  Friend WithEvents Label7 As System.Windows.Forms.Label
  Friend WithEvents chkPriority As DevExpress.XtraEditors.CheckEdit
  Friend WithEvents lstKeywords As DevExpress.XtraTreeList.TreeList
  Friend WithEvents btnExportPDF As DevExpress.XtraEditors.SimpleButton
  Friend WithEvents SearchFolder As SkySoftware.FolderViewControl.FolderView
  Friend WithEvents btnReportLoad As DevExpress.XtraEditors.SimpleButton
  Friend WithEvents txtInCityState As System.Windows.Forms.TextBox
  Friend WithEvents Label8 As System.Windows.Forms.Label
End Class
End Namespace
