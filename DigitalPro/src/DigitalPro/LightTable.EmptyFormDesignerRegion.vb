Namespace DigitalPro
Partial Friend Class LightTable
    Inherits DevExpress.XtraEditors.XtraUserControl

#Region " Windows Form Designer generated code "

#End Region

End Class
End Namespace
