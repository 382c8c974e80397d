Namespace DigitalPro
''' <summary>
''' Empty dockable properties window; its designer part sets only the caption.
''' </summary>
Partial Friend Class frmPropsDock

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

	End Sub

End Class
End Namespace
