Namespace DigitalPro
Partial Public Class frmVersions

    ''' <summary>
    ''' Builds each ActiveX control from its saved OcxState; the fields stay Nothing until this
    ''' runs.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        '
        'Required by the Windows Form Designer
        '
        InitializeComponent()
    End Sub

End Class
End Namespace
