Option Strict Off
Option Explicit On

Namespace DigitalPro
Partial Friend Class frmMain
    Inherits DevExpress.XtraEditors.XtraForm

#Region " Friend WithEvents "

#End Region

End Class
End Namespace
