Namespace DigitalPro
Partial Friend Class cTree
    Inherits DevExpress.XtraTreeList.TreeList
    Friend WithEvents imgChecks As System.Windows.Forms.ImageList
    Private components As System.ComponentModel.IContainer

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(cTree))
        Me.imgChecks = New System.Windows.Forms.ImageList(Me.components)

        DirectCast(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.imgChecks.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgChecks.ImageStream = CType(resources.GetObject("imgChecks.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgChecks.TransparentColor = System.Drawing.Color.Magenta

        Me.AllowDrop = True
        Me.OptionsBehavior.Editable = False
        Me.OptionsMenu.EnableColumnMenu = False
        Me.OptionsMenu.EnableFooterMenu = False
        Me.OptionsView.ShowIndicator = False
        Me.StateImageList = imgChecks
        DirectCast(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
End Class
End Namespace
