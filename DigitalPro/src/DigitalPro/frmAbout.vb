' Shows an About dialog that fills its labels with the version, file description, serial number,
' distributor and licence state. It also offers buttons that open a licence form, a credits form
' and the Windows System Information program. StartSysInfo launches that program after using
' GetKeyValue to read its path from HKEY_LOCAL_MACHINE through ANSI registry API calls. A shared
' DefInstance property keeps one reusable instance in the style of VB6 default forms and builds a
' new one after the previous one is disposed.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Imports System
Imports Microsoft.Win32
Namespace DigitalPro
    Partial Friend Class frmAbout
        Inherits DevExpress.XtraEditors.XtraForm

        ''' <summary>
        ''' Backing store for DefInstance, holding the last form created or assigned, which may
        ''' already be disposed.
        ''' </summary>
        Private Shared m_vb6FormDefInstance As frmAbout
        ''' <summary>
        ''' Set True only while DefInstance is constructing a new form.
        ''' </summary>
        Private Shared m_InitializingDefInstance As Boolean

        ''' <summary>
        ''' Win32 registry access masks, root key handle and value-type codes passed to and compared
        ''' against the API calls below.
        ''' </summary>
        Private Const KEY_ALL_ACCESS As Integer = &H2003F
        Private Const KEY_READ As Integer = &H20019
        Private Const HKEY_LOCAL_MACHINE As Integer = &H80000002
        Private Const ERROR_SUCCESS As Short = 0
        Private Const REG_SZ As Short = 1
        Private Const REG_DWORD As Short = 4

        ''' <summary>
        ''' Two lookups tried in order: the first value holds the full executable path, the second
        ''' holds only its folder.
        ''' </summary>
        Private Const gREGKEYSYSINFOLOC As String = "SOFTWARE\Microsoft\Shared Tools Location"
        Private Const gREGVALSYSINFOLOC As String = "MSINFO"
        Private Const gREGKEYSYSINFO As String = "SOFTWARE\Microsoft\Shared Tools\MSINFO"
        Private Const gREGVALSYSINFO As String = "PATH"

        ''' <summary>
        ''' ANSI entry points, so strings are marshalled as single-byte text, and key handles travel
        ''' as 32-bit Integers.
        ''' </summary>
        Private Declare Ansi Function RegOpenKeyEx Lib "advapi32" Alias "RegOpenKeyExA" (ByVal hKey As Integer, ByVal lpSubKey As String, ByVal ulOptions As Integer, ByVal samDesired As Integer, ByRef phkResult As Integer) As Integer
        Private Declare Ansi Function RegQueryValueEx Lib "advapi32" Alias "RegQueryValueExA" (ByVal hKey As Integer, ByVal lpValueName As String, ByVal lpReserved As Integer, ByRef lpType As Integer, ByVal lpData As String, ByRef lpcbData As Integer) As Integer
        Private Declare Ansi Function RegCloseKey Lib "advapi32" Alias "RegCloseKey" (ByVal hKey As Integer) As Integer

        <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
            MyBase.New()
            'This call is required by the Windows Form Designer.
            InitializeComponent()
        End Sub

        ''' <summary>
        ''' Creates the form on first read or after disposal, so callers can show the About box
        ''' repeatedly without tracking its lifetime; assigning Nothing forces a new form on the
        ''' next read.
        ''' </summary>
        Public Shared Property DefInstance() As frmAbout
            Get
                If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                    m_InitializingDefInstance = True
                    m_vb6FormDefInstance = New frmAbout()
                    m_InitializingDefInstance = False
                End If
                Return m_vb6FormDefInstance
            End Get
            Set(ByVal Value As frmAbout)
                m_vb6FormDefInstance = Value
            End Set
        End Property

        Private Sub btnLicense_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnLicense.Click
            ' Sets the flag on the shared licence form before showing it modally with this form as
            ' owner.
            frmLicense.DefInstance.UpgradeMode = True
            VB6.ShowForm(frmLicense.DefInstance, VB6.FormShowConstants.Modal, Me)
        End Sub

        Private Sub frmAbout_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
            Try
                Dim version As String
                version = dpUtil.Utility.DPVersion()
                lblVersion.Text = version

                ' The distributor line stays blank when the distribution code is Nothing or an
                ' empty string.
                If Not DP.SPLicense.DistCode Is Nothing AndAlso DP.SPLicense.DistCode <> "" Then
                    lblDistributor.Text = "Licensed through: " & DP.SPLicense.DistCode
                Else
                    lblDistributor.Text = ""
                End If

                ' The title's edition follows IsPro, while the licensee line below branches on
                ' Version.
                If DP.SPLicense.IsPro() Then
                    Me.lblTitle.Text = DP.SPLicense.AppName & " Pro Edition"
                Else
                    Me.lblTitle.Text = DP.SPLicense.AppName & " Standard Edition"
                End If

                ' Read from the FileDescription resource of the running assembly's file, not from
                ' licence data.
                Me.lblDescription.Text = Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileDescription

                Me.lblSerialNumber.Text = "SN#: " & DP.SPLicense.SN

                ' Any positive TimeLimit marks an evaluation copy, and no user name is shown; zero
                ' or below is treated as licensed.
                If DP.SPLicense.TimeLimit > 0 Then
                    If DP.SPLicense.Version = DP.dpVersion.DP_VERSION_PRO Then
                        Me.lblLicensee.Text = "(un-licensed Pro edition evaluation copy)"
                    ElseIf DP.SPLicense.Version = DP.dpVersion.DP_VERSION_STANDARD Then
                        Me.lblLicensee.Text = "(un-licensed Standard evaluation copy)"
                    Else
                        Me.lblLicensee.Text = "(un-licensed evaluation copy)"
                    End If
                Else ' licensed copy
                    If DP.SPLicense.Version = DP.dpVersion.DP_VERSION_PRO Then
                        Me.lblLicensee.Text = "Licensed to: " & DP.SPLicense.UserName & ", Pro Edition"
                    ElseIf DP.SPLicense.Version = DP.dpVersion.DP_VERSION_STANDARD Then
                        Me.lblLicensee.Text = "Licensed to: " & DP.SPLicense.UserName & ", Standard Edition"
                    Else
                        Me.lblLicensee.Text = "Licensed to: " & DP.SPLicense.UserName & ", Unknown Edition"
                    End If

                End If
            Catch ex As Exception
                ' Any failure above goes to DP.dpEx with this message, and labels set before the
                ' failure keep their text.
                DP.dpEx(ex, "Error loading About box.", True)
                GoTo ExitLoad
            End Try
ExitLoad:
        End Sub

        Private Sub cmdSysInfo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSysInfo.Click
            StartSysInfo()
ExitHandler:
        End Sub

        Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
ExitHandler:
            Me.Close()  'unload this form
        End Sub

        '
        'Sub to start the System Information Program
        'as provided by Microsoft under the
        'name MSINFO32.EXE
        '

        Public Sub StartSysInfo()
            ' Runtime errors and both failed lookups jump to SysInfoErr, which shows one message
            ' and leaves through ExitHandler.
            On Error GoTo SysInfoErr

            Dim rc As Boolean
            Dim SysInfoPath As String

            '
            'Try To Get System Info Program Path\Name From Registry...
            '
            If GetKeyValue(HKEY_LOCAL_MACHINE, gREGKEYSYSINFO, gREGVALSYSINFO, SysInfoPath) Then
                '
                'Try To Get System Info Program Path Only From Registry...
                '
            ElseIf GetKeyValue(HKEY_LOCAL_MACHINE, gREGKEYSYSINFOLOC, gREGVALSYSINFOLOC, SysInfoPath) = True Then
                '
                'Validate Existence Of Known 32 Bit File Version
                '
                If Dir(SysInfoPath & "\MSINFO32.EXE") <> "" Then
                    ' Reached only through the folder-only lookup, and the file name is appended
                    ' only after Dir finds it there. For example, a stored folder C:\Tools becomes
                    ' C:\Tools\MSINFO32.EXE.
                    SysInfoPath = SysInfoPath & "\MSINFO32.EXE"

                    '
                    'Error - File Can Not Be Found...
                    '
                Else
                    GoTo SysInfoErr
                End If
                '
                'Error - No Path In Registry...
                '
            Else
                GoTo SysInfoErr
            End If

            ' Starts the program in a normal focused window without waiting for it. A path from
            ' the first lookup is used as stored.
            Shell(SysInfoPath, AppWinStyle.NormalFocus)

ExitHandler:
            Exit Sub

SysInfoErr:
            DevExpress.XtraEditors.XtraMessageBox.Show("System Information Is Unavailable At This Time", "", MessageBoxButtons.OK)
            GoTo ExitHandler
        End Sub

        ''' <summary>
        ''' Opens KeyName under KeyRoot for reading and queries the value SubKeyRef into a
        ''' 1024-character buffer. It returns True with KeyVal filled, or False with KeyVal set to
        ''' "" when the open or the query returns a nonzero code. KeyVal is the ByRef output.
        ''' </summary>
        Public Function GetKeyValue(ByRef KeyRoot As Integer, ByRef KeyName As String, ByRef SubKeyRef As String, ByRef KeyVal As String) As Boolean
            Dim i As Integer
            Dim rc As Integer
            Dim hKey As Integer
            ' Receives the value's registry type code, which selects the conversion below.
            Dim hDepth As Integer
            Dim lpDataBuff As String
            Dim tmpVal As String
            Dim KeyValSize As Integer

            '
            ' Open RegKey Under KeyRoot {HKEY_LOCAL_MACHINE...}
            '
            rc = RegOpenKeyEx(KeyRoot, KeyName, 0, KEY_READ, hKey)

            If rc Then
                GoTo GetKeyError
            End If

            ' The buffer starts as all null characters; KeyValSize gives the API its capacity and
            ' comes back as the number of bytes written.
            tmpVal = New String(vbNullChar, 1024)
            KeyValSize = 1024

            '
            ' Retrieve Registry Key Value...
            '
            rc = RegQueryValueEx(hKey, SubKeyRef, 0, hDepth, tmpVal, KeyValSize)

            If rc Then
                GoTo GetKeyError
            End If

            ' Cuts at the first null character, dropping the terminator and the unused part of the
            ' buffer.
            tmpVal = Microsoft.VisualBasic.Strings.Left(tmpVal, InStr(tmpVal, vbNullChar) - 1)

            '
            ' Convert Each Key Type To Desired Variant Type
            '
            Select Case hDepth
                ' String values are returned unchanged.
                Case REG_SZ
                    KeyVal = tmpVal
                Case REG_DWORD
                    ' Characters are read from last to first and appended to KeyVal, each written
                    ' as unpadded hex. For example, characters with codes 1 then 42 give "2A" then
                    ' "1", so KeyVal ends as "2A1".
                    For i = Len(tmpVal) To 1 Step -1
                        KeyVal = KeyVal & Microsoft.VisualBasic.Conversion.Hex(Asc(Microsoft.VisualBasic.Strings.Mid(tmpVal, i, 1)))
                    Next
                    ' Prefixes "&h" and passes the result through Format with an empty format
                    ' string.
                    KeyVal = Format("&h" & KeyVal, "")
            End Select

            ' Value types other than REG_SZ and REG_DWORD leave KeyVal as the caller passed it but
            ' still return True.
            GetKeyValue = True
            rc = RegCloseKey(hKey)


            Exit Function

GetKeyError:
            ' Shared exit for a failed open or query, clearing the output before returning False.
            KeyVal = ""
            GetKeyValue = False
            rc = RegCloseKey(hKey)

        End Function

        Private Sub btnCredits_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCredits.Click
            ' Unlike the licence form, credits uses a new instance each time and disposes it after
            ' the modal dialog closes, because ShowDialog does not dispose the form.
            Dim frmCr As New frmCredits
            frmCr.ShowDialog(Me)
            frmCr.Dispose()

        End Sub
    End Class
End Namespace
