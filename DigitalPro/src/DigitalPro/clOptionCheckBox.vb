' Declares a DevExpress CheckEdit subclass inside the DP module that can be used wherever a
' CheckEdit is expected.
Namespace DigitalPro
Partial Module DP
Public Class OptionCheckBox
    Inherits DevExpress.XtraEditors.CheckEdit
    Public Sub New()
        Dim bCheck As String = "False"
    End Sub

End Class
End Module
End Namespace
