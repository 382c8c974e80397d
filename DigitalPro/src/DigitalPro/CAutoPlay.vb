' Exposes a COM class named DigitalPro.AutoPlay whose constructor and Play only show message
' boxes.
Imports System.Runtime.InteropServices

Namespace DigitalPro
<ProgId("DigitalPro.AutoPlay")> _
Public Class CAutoPlay
    Public Sub New()
        MsgBox("new autoplay!")
    End Sub
    Public Sub Play()
        MsgBox("Got Play in AutoPlay")
    End Sub
End Class
End Namespace
