' Keeps dialog settings and window placement in module-level state backed by the VB registry
' settings store under RegName. The load routines read sections "Settings" and "TransientSettings"
' into the shared structures stFileDialog and stGetPhotoDialog, so they must run before a form
' reads those fields. SaveWindowPosition and LoadWindowPosition share keys in section "Positions",
' each named as the form's Name plus "-WindowState", "-Left", "-Top", "-Width" or "-Height".
' Restoring a window uses the saved state first and then clamps the saved rectangle onto the
' screen that holds its top-left corner.
Option Explicit On 
Option Strict On

Imports DigitalPro.DP.SPLicense
Imports DigitalPro.imageDB
Imports Atalasoft.Imaging

Imports Atalasoft.Imaging.Codec

Namespace DigitalPro
Module FormState

    ''' <summary>
    ''' Holds the file dialog's last choices; the option and format fields keep -1 when their
    ''' registry key is missing, which stFileDialogLoad passes as the default.
    ''' </summary>
    Structure stateFileDialog
        Dim sSubmission As String
        Dim iMoveCopyOption As Integer
        Dim iRenameOption As Integer
        Dim iDestOption As Integer
        Dim iFormat As Integer
        Dim lDPI As Integer
        Dim lPixels As Integer
        Dim tWindowPos As stateWindowSettings
    End Structure
    ''' <summary>
    ''' Holds the photo import dialog's last drive, folder and flag choices as read by
    ''' stGetPhotoDialogLoad.
    ''' </summary>
    Structure stateGetPhotoDialog
        Dim sDrive As String
        Dim sDirectory As String
        Dim bDirectoryOnly As Boolean
        Dim bParanoid As Boolean
        Dim bHurry As Boolean
        Dim sShoot As String
        Dim tWindowPos As stateWindowSettings
    End Structure

    ''' <summary>
    ''' Holds one window's state and bounds in the same shape as the values kept under "Positions".
    ''' </summary>
    Structure stateWindowSettings
        Dim WindowState As Short
        Dim Left_Renamed As Integer
        Dim Top As Integer
        Dim Width As Integer
        Dim Height As Integer
    End Structure

    ''' <summary>
    ''' Shared module-wide, so every form that reads these sees the values from the most recent load
    ''' call.
    ''' </summary>
    Public stFileDialog As stateFileDialog
    Public stGetPhotoDialog As stateGetPhotoDialog
    Public stPreviewDialog As stateWindowSettings
    Public stFindDialog As stateWindowSettings
    Public gHistograms As Boolean

    Public Sub stFileDialogLoad()
        ' Val turns any non-numeric stored text into 0 rather than throwing, and CInt then narrows
        ' the Double result.
        stFileDialog.iRenameOption = CInt(Val(GetSetting(RegName, "TransientSettings", "RenameIndex", "-1")))
        stFileDialog.iMoveCopyOption = CInt(Val(GetSetting(RegName, "TransientSettings", "MoveCopyIndex", "-1")))
        stFileDialog.iFormat = CInt(Val(GetSetting(RegName, "Settings", "FormatIndex", "-1")))
        ' Falls back to 300 DPI and a 2000-pixel scale when no value has been stored.
        stFileDialog.lDPI = CInt(Val(GetSetting(RegName, "Settings", "DPI", "300")))
        stFileDialog.lPixels = CInt(Val(GetSetting(RegName, "Settings", "Scale", "2000")))
        stFileDialog.iDestOption = CInt(Val(GetSetting(RegName, "TransientSettings", "FileDestination")))

        stFileDialog.sSubmission = ""
    End Sub
    Public Sub stFileDialogsave(ByVal fFileDialog As frmFileDialog)

    End Sub

    Public Sub stGetPhotoDialogLoad()
        stGetPhotoDialog.sDrive = GetSetting(RegName, "Settings", "GetPhotoDrive", "d:")
        stGetPhotoDialog.sDirectory = GetSetting(RegName, "Settings", "GetPhotoDirectory", "")
        ' CStr(False) gives "False" as the stored default, which CBool reads back as False; a
        ' stored value that is not a boolean string makes CBool throw.
        stGetPhotoDialog.bDirectoryOnly = CBool(GetSetting(RegName, "Settings", "GetPhotoDirectoryOnly", CStr(False)))
        stGetPhotoDialog.bHurry = CBool(GetSetting(RegName, "Settings", "InaHurry", CStr(False)))
        stGetPhotoDialog.bParanoid = CBool(GetSetting(RegName, "Settings", "Paranoid", CStr(False)))
        ' Unlike the flags above, the shoot is kept as text, so a missing key leaves the string
        ' "False" in sShoot.
        stGetPhotoDialog.sShoot = GetSetting(RegName, "Settings", "Shoot", CStr(False))
    End Sub


    Public Sub SaveWindowPosition(ByRef frmName As Form)
        ' Posts the size of the form to the registry
        Dim iCount As Integer
        Dim sLastWindow As String

        ' A form with an empty Name would write keys shared by every unnamed form, so the save is
        ' skipped instead.
        If frmName.Name <> "" Then
            sLastWindow = frmName.Name
        Else
            Exit Sub
        End If

        SaveSetting(RegName, "Positions", sLastWindow & "-" & "WindowState", Format(frmName.WindowState))
        ' Size is saved only for a normal window; a maximized one saves only its corner, which
        ' picks the monitor on restore, and a minimized one saves nothing but its state.
        If frmName.WindowState = FormWindowState.Normal Then
            SaveSetting(RegName, "Positions", sLastWindow & "-" & "Left", Format(frmName.Left))
            SaveSetting(RegName, "Positions", sLastWindow & "-" & "Top", Format(frmName.Top))
            SaveSetting(RegName, "Positions", sLastWindow & "-" & "Width", Format(frmName.Width))
            SaveSetting(RegName, "Positions", sLastWindow & "-" & "Height", Format(frmName.Height))
        ElseIf frmName.WindowState = FormWindowState.Maximized Then
            SaveSetting(RegName, "Positions", sLastWindow & "-" & "Left", Format(frmName.Left))
            SaveSetting(RegName, "Positions", sLastWindow & "-" & "Top", Format(frmName.Top))
        End If
    End Sub

    Public Sub LoadWindowPosition(ByRef frmName As Form, Optional ByVal LocationOnly As Boolean = False)
        Dim iCount As Integer
        Dim sLastWindow As String
        Dim iWState As Integer

        If frmName.Name <> "" Then
            sLastWindow = frmName.Name
        Else
            Exit Sub
        End If

        ' Defaults to Normal, so a form without saved settings is placed through the Normal branch
        ' below using its own current size.
        iWState = CInt(Val(GetSetting(RegName, "Positions", sLastWindow & "-" & "WindowState", Format(FormWindowState.Normal))))
        ' Only the three known states are applied; any other stored number leaves the form's
        ' current state as it is.
        If iWState = CInt(FormWindowState.Minimized) Or iWState = CInt(FormWindowState.Maximized) _
        Or iWState = CInt(FormWindowState.Normal) Then
            frmName.WindowState = CType(iWState, FormWindowState)
        End If


        Dim iWLeft As Integer
        Dim iWTop As Integer
        Dim iWWidth As Integer
        Dim iWHeight As Integer

        If frmName.WindowState = FormWindowState.Normal Then
            iWWidth = CInt(Val(GetSetting(RegName, "Positions", sLastWindow & "-" & "Width", Format(frmName.Width))))
            iWHeight = CInt(Val(GetSetting(RegName, "Positions", sLastWindow & "-" & "Height", Format(frmName.Height))))
            ' A missing corner defaults to 0,0, which places the form on the screen holding that
            ' point.
            iWLeft = CInt(Val(GetSetting(RegName, "Positions", sLastWindow & "-" & "Left", "0")))
            iWTop = CInt(Val(GetSetting(RegName, "Positions", sLastWindow & "-" & "Top", "0")))

            Dim xScreen As System.Windows.Forms.Screen
            'On multi-monitor setups, it can be very confusing. Need to pick the screen that gets respected
            Dim rFormRect As System.Drawing.Rectangle
            Dim xScreenR As System.Drawing.Rectangle
            ' Screen.FromPoint returns the screen containing the saved corner, or the nearest one
            ' if no monitor holds it any more.
            xScreen = Screen.FromPoint(New Point(iWLeft, iWTop))

            If LocationOnly = False Then
                'Allow Minimum Width and height to be slightly limited by screen size - makes all forms 
                'able to open on 800 x 600 screens
                If iWWidth > 0 AndAlso iWWidth <= xScreen.Bounds.Width Then
                    frmName.Width = iWWidth
                End If

                If iWHeight > 0 AndAlso iWHeight <= xScreen.Bounds.Height Then
                    frmName.Height = iWHeight
                End If
            End If


            rFormRect = New Rectangle(iWLeft, iWTop, frmName.Width, frmName.Height)
            xScreenR = Screen.GetBounds(rFormRect)

            Dim X As Integer
            Dim Y As Integer

            ' Keeps the whole form on the chosen screen: with bounds 0 to 1920 wide and a form 800
            ' wide, a saved left of 1500 becomes Max(Min(1500, 1120), 0) = 1120, and a left of -50
            ' becomes 0.
            X = Math.Max( _
                      Math.Min(iWLeft, xScreen.Bounds.Right - frmName.Width), _
                      xScreen.Bounds.Left _
                   )
            Y = Math.Max( _
                      Math.Min(iWTop, xScreen.Bounds.Bottom - frmName.Height), _
                      xScreen.Bounds.Top _
                   )

            ' Sets position and size in one step, so a form whose size came from the saved values
            ' ends up at the clamped corner.
            frmName.DesktopBounds = New Rectangle(X, Y, frmName.Width, frmName.Height)
        ElseIf frmName.WindowState = FormWindowState.Maximized Then
            ' For a maximized form the saved corner decides only which screen to use; the bounds
            ' are clamped the same way so the form sits on that screen.
            iWLeft = CInt(Val(GetSetting(RegName, "Positions", sLastWindow & "-" & "Left", "0")))
            iWTop = CInt(Val(GetSetting(RegName, "Positions", sLastWindow & "-" & "Top", "0")))
            Dim xScreen As System.Windows.Forms.Screen
            Dim xScreenR As System.Drawing.Rectangle
            Dim rFormRect As System.Drawing.Rectangle
            xScreen = Screen.FromPoint(New Point(iWLeft, iWTop))
            rFormRect = New Rectangle(iWLeft, iWTop, frmName.Width, frmName.Height)
            xScreenR = Screen.GetBounds(rFormRect)

            Dim X As Integer
            Dim Y As Integer

            X = Math.Max( _
                      Math.Min(iWLeft, xScreen.Bounds.Right - frmName.Width), _
                      xScreen.Bounds.Left _
                   )
            Y = Math.Max( _
                      Math.Min(iWTop, xScreen.Bounds.Bottom - frmName.Height), _
                      xScreen.Bounds.Top _
                   )
            frmName.DesktopBounds = New Rectangle(X, Y, frmName.Width, frmName.Height)

        End If
    End Sub

End Module
End Namespace
