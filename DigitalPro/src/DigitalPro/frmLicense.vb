' Collects a user name and serial number, prefilled on load from SPLicense, and passes them to
' LicenseInfo when OK is clicked. An accepted pair is stored with SaveSetting and then shown on
' the About form. For a license with no time limit, a visible splash screen is also updated,
' unless UpgradeMode is set. A time-limited license gets an evaluation message box instead.
' DefInstance keeps one shared default form and rebuilds it whenever the held one has been
' disposed.
Imports DevExpress.XtraEditors
Imports DigitalPro.DP
Imports DigitalPro.DP.SPLicense
Imports VB = Microsoft.VisualBasic
Namespace DigitalPro
Partial Friend Class frmLicense
    Inherits DevExpress.XtraEditors.XtraForm
	
#Region "Upgrade Support "
	Private Shared m_vb6FormDefInstance As frmLicense
	Private Shared m_InitializingDefInstance As Boolean
	''' <summary>
	''' Creates a form lazily when none is held or the held one is disposed. The
	''' m_InitializingDefInstance flag lets the constructor register that new object itself, and the
	''' getter then returns it.
	''' </summary>
	Public Shared Property DefInstance() As frmLicense
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmLicense
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmLicense)
            m_vb6FormDefInstance = Value
        End Set
	End Property
	
	''' <summary>
	''' Claims the shared default slot only if it is empty: either during DefInstance's own
	''' creation, or when this form type declares the assembly's entry point. Any exception from the
	''' entry-point check is ignored.
	''' </summary>
	Public Sub New()
		MyBase.New()
		If m_vb6FormDefInstance Is Nothing Then
			If m_InitializingDefInstance Then
				m_vb6FormDefInstance = Me
			Else
				Try
					'For the start-up form, the first instance created is the default instance.
					If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
						m_vb6FormDefInstance = Me
					End If
				Catch
				End Try
			End If
		End If
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	
#End Region 
	
	
	Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
		Me.Close()
	End Sub
	
	Private Sub btnOkay_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOkay.Click
		
		' User license information
		
		UserName = Trim(txtUserName.Text)
		' Trimming and upper-casing make validation ignore case and outer spaces, so " ab12 " is
		' checked as "AB12".
		SN = UCase(Trim(txtSN(0).Text))
		
		
		' When the box holds any characters, the untrimmed text replaces the trimmed name, and
		' that is what LicenseInfo checks and what gets saved.
		If VB.Len(txtUserName.Text) > 0 Then
			UserName = txtUserName.Text
		End If
		
		' Show dialog whether or not there is a name
		' (User name can be blank for transfer key users)
		If LicenseInfo(SN, UserName) Then
			
			'save SN for later comparison
			SaveSetting(AppName, "Options", "zoom_string_2", SN)
			' Both values are written only after LicenseInfo accepts them, so a rejected entry
			' never replaces the stored ones.
			SaveSetting(AppName, "Options", "user_info_name", UserName)
			
            Dim f As frmSplash
            Try
                frmAbout.DefInstance.lblSerialNumber.Text = "SN#: " & SN
                ' A TimeLimit above zero is treated as an evaluation, and the About label is
                ' chosen by Version; zero shows the licensee instead. Any failure here goes to
                ' dpEx, and processing continues.
                If TimeLimit > 0 Then
                    If Version = dpVersion.DP_VERSION_PRO Then
                        frmAbout.DefInstance.lblLicensee.Text = "(un-licensed Pro edition evaluation copy)"
                    ElseIf Version = dpVersion.DP_VERSION_STANDARD Then
                        frmAbout.DefInstance.lblLicensee.Text = "(un-licensed Standard evaluation copy)"
                    Else
                        frmAbout.DefInstance.lblLicensee.Text = "(un-licensed evaluation copy)"
                    End If
                Else
                    frmAbout.DefInstance.lblLicensee.Text = "Licensed to: " & UserName
                End If
            Catch ex As Exception
                dpEx(ex, "Error in license processing", False)
            End Try

            ' Check Splash Screen for days left
            ' Must reset these since if they are upgrading, their license time is done.
            If TimeLimit = 0 Then

                ' The splash is changed only when it exists, UpgradeMode is off and it is visible.
                ' It hides the buy and demo buttons and starts its timer at a 300 ms interval.
                If Not resCode.fSplash Is Nothing Then
                    f = resCode.fSplash

                    If Not UpgradeMode Then

                        If f.Visible Then
                            f.lblLicenseTo.Text = "Licensed to: " & UserName
                            If Version = dpVersion.DP_VERSION_PRO Then
                                f.lblDaysLeft.Text = "Professional Version"
                            ElseIf Version = dpVersion.DP_VERSION_STANDARD Then
                                f.lblDaysLeft.Text = "Standard Version"
                            Else
                                f.lblDaysLeft.Text = "Demo or Other Version"
                            End If

                            f.btnBuy.Visible = False
                            f.cmdDemo.Visible = False
                            f.ctlTimer.Enabled = True
                            f.ctlTimer.Interval = 300
                            f.cmdDemo.Text = "Waiting..."
                        End If
                    End If
                End If

            Else
                ' Any Version other than Pro is announced as Standard here.
                If Version = dpVersion.DP_VERSION_PRO Then
                    XtraMessageBox.Show(AppName & ", Professional edition evaluation for: " & UserName, "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    XtraMessageBox.Show(AppName & ", Standard edition evaluation for: " & UserName, "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If

            ' Closing happens only on the success path; an invalid license leaves the form open
            ' for another try.
            Me.Close()
        Else
            XtraMessageBox.Show(Me, "The license you have entered is not valid. Please re-enter it or cancel.", "Invalid License", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
	
	
	''' <summary>
	''' Backing field for UpgradeMode; it starts False, so normal mode applies unless a caller sets
	''' it before OK is clicked.
	''' </summary>
	Private mvar_mode As Boolean
	''' <summary>signals to dialog whether this is an upgrade - default to false</summary>
	Public Property UpgradeMode() As Boolean
		Get
			UpgradeMode = mvar_mode
		End Get
		Set(ByVal Value As Boolean)
			mvar_mode = Value
		End Set
	End Property
	
	Private Sub frmLicense_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		' Prefills both boxes from SPLicense, so the current values appear for editing.
		txtUserName.Text = SPLicense.UserName
		txtSN(0).Text = SPLicense.SN
		
	End Sub


    Private Sub btnBuy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBuy.Click
        SPLicense.Buy()
    End Sub
End Class
End Namespace
