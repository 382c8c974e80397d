' Splash form that shows the running file version and the license state, and offers buttons to
' buy, enter a serial number or continue the trial. On load it reads SPLicense to fill the labels
' and choose which buttons are visible; for an unlimited demo it quits the program at once. The
' form closes itself either from the timer tick or from the continue button when the trial is
' still valid.
Option Strict Off
Option Explicit On

Imports Microsoft.Win32

Namespace DigitalPro
Partial Friend Class frmSplash
	Inherits DevExpress.XtraEditors.XtraForm
	
    ''' <summary>
    ''' Set to True just before each path where the form closes itself: the timer tick and
    ''' continuing a valid trial.
    ''' </summary>
    Private bOkaytoClose As Boolean = False
    Private Sub btnBuy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnBuy.Click
        Dim surl As String
        surl = "http://www.exampleimaging.example/dp/purchase.htm"
        webBrowseURL(surl)
    End Sub

    Private Sub btnSerialNumber_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSerialNumber.Click
        ' TopMost is cleared so the license dialog, shown modally with this form as owner, is not
        ' hidden behind the splash.
        Me.TopMost = False
        frmLicense.DefInstance.ShowDialog(Me)
    End Sub

    Private Sub cmdDemo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDemo.Click
        ' A valid trial just dismisses the splash; otherwise the message is shown and End stops
        ' the whole program, not only this form.
        If SPLicense.TrialOkay Then
            bOkaytoClose = True
            Me.Close()
        Else
            DevExpress.XtraEditors.XtraMessageBox.Show("Your trial period has expired. Please purchase a license.")
            End
        End If
    End Sub

    Private Sub ctlTimer_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ctlTimer.Tick
        Try
            ' The timer is disabled first so it cannot tick again while the form is closing.
            ctlTimer.Enabled = False
            bOkaytoClose = True
            Me.Close()
        Catch excep As Exception
            dpEx(excep, "Error in timer on splash screen", False)
        End Try
    End Sub

    Private Sub frmSplash_GotFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.GotFocus

    End Sub

    Private Sub frmSplash_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim chPIDBUF(128) As Byte
        Dim ret As Integer
        tracePrint("In splash form load")
        Try

            Dim version As String
            version = Format(System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMajorPart)
            version = version & "." & Format(System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMinorPart)
            version = version & "." & Format(System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileBuildPart)
            version = version & "." & Format(System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FilePrivatePart)
            lblVersion.Text = version

            ' This label is a default; the branches below overwrite it for licensed and trial
            ' copies.
            If SPLicense.UserName <> "" Then
                lblLicenseTo.Text = "Photographer: " & SPLicense.UserName
            Else
                lblLicenseTo.Text = "Unregistered Evaluation Copy"
            End If

            ' A licensed copy hides the continue, buy and serial buttons and names its edition; an
            ' unlicensed copy shows the expired text but keeps those buttons.
            If Not SPLicense.DemoVersion Then
                If SPLicense.Licensed Then
                    lblDaysLeft.Text = "Licensed version."
                    lblLicenseTo.Text = "Licensed to: " & SPLicense.UserName
                    cmdDemo.Visible = False
                    btnBuy.Visible = False
                    btnSerialNumber.Visible = False
                    If SPLicense.Version = dpVersion.DP_VERSION_STANDARD Then
                        lblDaysLeft.Text = "Licensed Standard Version."
                    ElseIf SPLicense.Version = dpVersion.DP_VERSION_PRO Then
                        lblDaysLeft.Text = "Licensed Professional Version."
                    Else
                        lblDaysLeft.Text = "Licensed Version."
                    End If
                Else
                    lblDaysLeft.Text = "EXPIRED LICENSE. PLEASE PURCHASE."
                End If
                dpLog("Loading Splash form", "", False)

            Else
                ' In a demo, DaysLeft of -1 ends the program at once, and 0 relabels the continue
                ' button "Exit" while its click handler still decides through TrialOkay.
                Select Case SPLicense.DaysLeft
                    Case -1
                        DevExpress.XtraEditors.XtraMessageBox.Show("Unlimited demo licenses not allowed. Please contact your distributor")
                        End
                    Case 0
                        lblDaysLeft.Text = "Evaluation period has ended."
                        lblLicenseTo.Text = "Please purchase a license."
                        cmdDemo.Text = "Exit"
                    Case Else
                        ' Str puts a leading space before a positive number, so 12 days gives " 12
                        ' days left in your trial."
                        lblDaysLeft.Text = Str(SPLicense.DaysLeft) & " days left in your trial."
                        lblLicenseTo.Text = "Evaluation for: " & SPLicense.UserName
                End Select
            End If

        Catch excep As Exception
            dpEx(excep, "Error loading Splash screen", True)
        End Try

    End Sub

    Friend Sub init()

    End Sub


    Private Sub frmSplash_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

    End Sub

End Class
End Namespace
