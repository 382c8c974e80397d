' Opens a URL through RunFile in a normal, focused window.
Namespace DigitalPro
Public Module webCode
	Public Sub webBrowseURL(ByRef sURL As String)
		Call RunFile(sURL, False, Nothing, AppWinStyle.NormalFocus)
	End Sub

End Module
End Namespace
