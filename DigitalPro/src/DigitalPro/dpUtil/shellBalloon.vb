' Shows a tray notification balloon, with a memory-card image for the LoadCard type. Every
' instance drives one shared notify icon. The constructor attaches click handlers and the card
' bitmap to it once per process. Show copies this instance's text, title and image onto the icon
' and makes it visible, and Done or a click hides it. A later Show therefore replaces a balloon
' still on screen.
Imports System.Windows.Forms
Imports SkySoftware.ShellObjects.Enumerations

Namespace DigitalPro.dpUtil
Friend Class ShellBalloon
    Private Shared WithEvents NotifyIcon As New SkySoftware.ShellObjects.ShellNotifyIcon

    Private m_BalloonType As String
    Private m_BalloonText As String
    Private m_BalloonTitle As String
    ''' <summary>
    ''' These flags make handler and image registration happen once per process, even though the
    ''' code runs in the instance constructor.
    ''' </summary>
    Private Shared HandlerOkay As Boolean = False
    Private Shared ImageOkay As Boolean = False

    Friend Sub New(ByVal BalloonType As String, ByVal BalloonText As String, ByVal BalloonTitle As String)
        m_BalloonText = BalloonText
        m_BalloonType = BalloonType
        m_BalloonTitle = BalloonTitle

        Try
            If HandlerOkay = False Then
                ' The handler is bound to the first instance built, but it only hides the sender,
                ' so later instances behave the same.
                AddHandler NotifyIcon.Click, AddressOf Me.NotifyIconClickHandler
                AddHandler NotifyIcon.BalloonUserClick, AddressOf Me.NotifyIconClickHandler
                HandlerOkay = True
            End If
        Catch ex As Exception
            DP.dpEx(ex, "Failed to add handler for balloon click", False)
        End Try

        'Load the image
        Try
            Dim objImage As System.Drawing.Bitmap
            Dim objResourceManager As System.Resources.ResourceManager = New System.Resources.ResourceManager("DigitalPro.ResourceImages", System.Reflection.Assembly.GetExecutingAssembly())
            objImage = CType(objResourceManager.GetObject("LoadCard.Bitmap"), System.Drawing.Bitmap)


            ' The bitmap is read on every construction but added only once, which keeps it at
            ' image index 0 for Show.
            If Not ImageOkay Then
                NotifyIcon.ImageList.Add(objImage)
                ImageOkay = True
            End If
        Catch ex As Exception
            DP.dpEx(ex, "Failed to initialized shell notify Balloon", False)
        End Try

    End Sub

    Friend Sub Show()

        'Show the type of balloon that we need
        Try
            Select Case m_BalloonType
                Case "LoadCard"
                    ' Other balloon types keep whatever image index the icon already has.
                    NotifyIcon.ImageIndex = 0 '/-MemoryCard

            End Select
            NotifyIcon.BalloonText = m_BalloonText
            NotifyIcon.BalloonTitle = m_BalloonTitle
            NotifyIcon.Visible = True
            NotifyIcon.BalloonStyle = True
        Catch ex As Exception
            DP.dpEx(ex, "Unable to show notify icon", False)
        End Try

    End Sub

    Friend Sub Done()
        NotifyIcon.Visible = False
    End Sub

    Friend Sub NotifyIconClickHandler(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Icon As SkySoftware.ShellObjects.ShellNotifyIcon = CType(sender, SkySoftware.ShellObjects.ShellNotifyIcon)
        Icon.Visible = False
    End Sub
End Class
End Namespace
