Namespace DigitalPro
Partial Friend Class frmMain
    Inherits DevExpress.XtraEditors.XtraForm

End Class
End Namespace
