Namespace DigitalPro
Partial Friend Class frmTree

    Friend IsDialog As Boolean = False

    ''' <summary>
    ''' The tree is docked to fill the form, so resizing the dialog resizes the tree.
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
