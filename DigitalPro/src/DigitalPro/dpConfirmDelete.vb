' Calls InitializeComponent on construction to set up the form's components.
Namespace DigitalPro
Partial Public Class dpConfirmDelete

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
End Namespace
