' Holds the license state and the bindings to the native license library. SPLicense keeps shared
' fields (user name, serial, edition, days left); ReadLicenseInfo fills them from named values
' that the library exposes through ArmEnviron. LicenseInfo validates a user/key pair through
' LicenseValidate, which calls InstallKey and retries once with spaces removed, and then re-reads
' the state. Version drives IsPro and HasOffline, and RegName is the registry application name
' used by the GetSetting/SaveSetting calls in the DP module. License.LicenseString reads and
' writes a print string in the Options registry section.
Namespace DigitalPro
Partial Module DP
''' <summary>
''' The LicenseString getter prefers zoom_string_2 and falls back to zoom_header_2, returning ""
''' when both are empty. The setter writes only zoom_string_2.
''' </summary>
Public Class License
    Friend Shared Property LicenseString() As String
        Get
            ' Stub to return license string to be printed on hard copy
            Dim tZoom As String

            tZoom = GetSetting(SPLicense.RegName, "Options", "zoom_string_2", "")
            If tZoom IsNot Nothing AndAlso tZoom <> "" Then Return tZoom

            tZoom = GetSetting(SPLicense.RegName, "Options", "zoom_header_2", "")
            If tZoom IsNot Nothing AndAlso tZoom <> "" Then
                Return tZoom
            Else
                Return ""
            End If


        End Get

        Set(ByVal Value As String)
            SaveSetting(SPLicense.RegName, "Options", "zoom_string_2", Value)
        End Set
    End Property
End Class

Public Class SPLicense

    ' DigitalPro License Section. Moved here from main module since involves critical information.

    Friend Shared AppName As String
    Friend Shared RegName As String
    Friend Shared UserName As String
    Friend Shared Organization As String
    ''' <summary>
    ''' ReadLicenseInfo writes this twice: first with the numeric VERSIONNUMBER value, then with the
    ''' edition it derives.
    ''' </summary>
    Friend Shared Version As dpVersion
    Friend Shared DemoVersion As Boolean
    Friend Shared SN As String
    Friend Shared DistCode As String
    Friend Shared TimeLimit As Short
    Friend Shared DaysLeft As Integer
    Friend Shared Licensed As Boolean
    ''' <summary>
    ''' Set by ReadLicenseInfo. TrialOkay and the empty-user path of LicenseInfo read it.
    ''' </summary>
    Private Shared Expired As Boolean
    Private Shared ExtraInfo As String

    'App Parms
    Private Const LICENSE_DLL As String = "dpcode.dll"


    'LICENSE APPLICATION CALLS
    Public Declare Function CheckCode Lib "dpcode.dll" (ByVal Name As String, ByVal Code As String) As Byte
    ''' <summary>
    ''' Byte results from these entry points are used as conditions, where any nonzero value counts
    ''' as success.
    ''' </summary>
    Public Declare Function VerifyKey Lib "dpcode.dll" (ByVal Name As String, ByVal Code As String) As Byte
    Public Declare Function InstallKey Lib "dpcode.dll" (ByVal Name As String, ByVal Code As String) As Byte
    Public Declare Function InstallKeyLater Lib "dpcode.dll" (ByVal Name As String, ByVal Code As String) As Byte
    Public Declare Function UninstallKey Lib "dpcode.dll" () As Byte
    Public Declare Function SetDefaultKey Lib "dpcode.dll" () As Byte
    Public Declare Function UpdateEnvironment Lib "dpcode.dll" () As Byte
    ''' <summary>
    ''' Aliased to the library's Environ export. ReadLicenseInfo queries named values through it,
    ''' such as ALTUSERNAME, EXPIRED, USERKEY and DAYSLEFT.
    ''' </summary>
    Public Declare Function ArmEnviron Lib "dpcode.dll" Alias "Environ" (ByVal Name As String) As String
    Public Declare Function IncrementCounter Lib "dpcode.dll" () As Byte
    Public Declare Function CopiesRunning Lib "dpcode.dll" () As Long
    Public Declare Function ChangeHardwareLock Lib "dpcode.dll" () As Byte
    Public Declare Function GetShellProcessID Lib "dpcode.dll" () As Long
    Public Declare Function FixClock Lib "dpcode.dll" (ByVal FixClockKey As String) As Byte
    Public Declare Function RawFingerprintInfo Lib "dpcode.dll" (ByVal Item As Long) As Long
    Public Declare Function SetUserString Lib "dpcode.dll" (ByVal Which As Long, ByVal Str As String) As Byte
    Public Declare Function VBGetUserString Lib "dpcode.dll" (ByVal Which As Long) As String
    Public Declare Function WriteHardwareChangeLog Lib "dpcode.dll" (ByVal Filename As String) As Byte
    Public Declare Function ConnectedToServer Lib "dpcode.dll" () As Byte
    Public Declare Function CallBuyNowURL Lib "dpcode.dll" (ByVal ParentWindow As Integer) As Byte
    Public Declare Function CallCustomerServiceURL Lib "dpcode.dll" (ByVal ParentWindow As Long) As Byte
    Public Declare Sub ShowReminderMessage Lib "dpcode.dll" Alias "ShowReminderMessage" (ByVal ParentWindow As Integer)
    Public Declare Sub ShowReminderMessage2 Lib "dpcode.dll" Alias "ShowReminderMessage2" (ByVal ParentWindow As Integer)
    Public Declare Function ShowEnterKeyDialog Lib "dpcode.dll" (ByVal ParentWindow As Long) As Byte
    Public Declare Function ExpireCurrentKey Lib "dpcode.dll" () As Byte

    Private Const DP_PURCHASE_PAGE As String = "http://www.vendor.example/digitalpro/dp4/pages/purchase.htm"
    ''' <summary>
    ''' Name substituted for the library's "DEFAULT" user. ReadLicenseInfo treats either name as the
    ''' demo user.
    ''' </summary>
    Private Shared DP_DEFAULT_USER As String = "Eval User"

    ''' <summary>
    ''' Fills the shared fields from ArmEnviron values. If the DLL is missing, or reading the user
    ''' name fails in any other way, it returns False. EXPIRED equal to "True" marks the license
    ''' expired, shows a message and returns False. Otherwise the DEFAULT or eval user becomes a
    ''' demo and any other name a licensed user, and the function returns True.
    ''' </summary>
    Friend Shared Function ReadLicenseInfo() As Boolean
        ' gets the current info from teh license module.
        Dim ret As Boolean = False
        dpLog("Starting to read license data", "", True)
        Dim sExpire As String
        Dim sDistribution As String
        Dim sExtraBits As String
        Dim sDaysLeft As String
        Dim sWebSite As String

        Try

            If AppName = "" Then AppName = "DigitalPro"

            Try
                dpLog("about to get user name", "", True)
                UserName = ArmEnviron("ALTUSERNAME")
                dpLog("got user name: " & UserName, "", True)

            Catch ex1 As DllNotFoundException
                dpLog("failed to get username with DLL not found!", "", True)
                dpEx(ex1, "DLL Not Found Exception reading username")
                Return False
            Catch ex2 As System.Exception
                dpLog("failed to get username with other error", "", True)
                dpEx(ex2, "General exception reading username")
                Return False
            End Try
            sExpire = ArmEnviron("EXPIRED")
            sDistribution = ArmEnviron("KEYSTRING")
            If Not sDistribution Is Nothing Then DistCode = sDistribution
            SN = ArmEnviron("USERKEY")
            Version = Val(ArmEnviron("VERSIONNUMBER"))
            ExtraInfo = ArmEnviron("EXTRAINFO")
            sExtraBits = ArmEnviron("EXTRAINFOBITS")
            sWebSite = ArmEnviron("WEBSITEURL")

            sDaysLeft = ArmEnviron("DAYSLEFT")
            ' Val returns 0 for text with no leading number, so an empty DAYSLEFT reads as 0.
            DaysLeft = Val(sDaysLeft)
            dpLog("Getting license for app: " & AppName & " User: " & UserName, "", True)
            Try
                ' Verify USERNAME/KEY

                If sExpire = "True" Then
                    Expired = True
                    MsgBox("Your license to DigitalPro has expired.")
                    ret = False
                    Return False
                End If
                If UserName = "DEFAULT" OrElse UserName = DP_DEFAULT_USER Then
                    Expired = False
                    DemoVersion = True
                    ret = True
                    UserName = DP_DEFAULT_USER
                Else
                    Expired = False
                    DemoVersion = False
                    ret = True
                End If
            Catch ex As Exception
                dpEx(ex, "Failed to check user name in license module")
                Return False
            End Try
            ' Handle DigitalPro specific versions
            Dim tVersion As dpVersion

            ' Bit 2 of EXTRAINFO, or demo mode, selects PRO; any other user gets STANDARD.
            ' EXTRAINFO "6" gives 6 And 2 = 2, which is PRO, and "5" gives 0, which is STANDARD.
            If (CLng(Val(ExtraInfo)) And 2) = 2 OrElse DemoVersion Then
                tVersion = dpVersion.DP_VERSION_PRO
            ElseIf DemoVersion = False Then
                tVersion = dpVersion.DP_VERSION_STANDARD
            Else
                tVersion = dpVersion.DP_VERSION_DEMO
            End If
            Version = tVersion
            Return ret
        Catch ex As Exception
            dpEx(ex, "Getting License Information in path: " & Application.ExecutablePath)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' False only after ReadLicenseInfo has seen EXPIRED equal to "True"; before that, Expired is
    ''' False and this returns True.
    ''' </summary>
    Public Shared Function TrialOkay() As Boolean
        If Expired Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' With a user name, validates the key through LicenseValidate and adopts that user when it
    ''' succeeds. With an empty user, success depends only on Expired. On success it stores the key
    ''' in SN and calls ReadLicenseInfo, which re-reads every field, including UserName, from the
    ''' library. The True result does not depend on ReadLicenseInfo's own return value.
    ''' </summary>
    Public Shared Function LicenseInfo(ByRef sKey As String, ByRef sUser As String) As Boolean

        ' userkey 
        Dim dpResult As Byte

        'Call routine to see if username/key match
        Try
            If sUser <> "" Then
                Try
                    dpLog("Calling Validate with user::" & sUser, "", True)
                    dpResult = LicenseValidate(sUser, sKey)
                Catch ex As Exception
                    dpLog("Exception in validatekey 2 for user: " & sUser & " :::: " & ex.ToString, ex.StackTrace, True)
                    dpResult = 0
                End Try

                ' A Byte in a condition is True when it is nonzero.
                If dpResult Then
                    UserName = sUser
                End If
            Else
                Try
                    dpLog("Calling Expired with DEFAULT user::" & UserName, "", True)
                    If Expired Then dpResult = 0 Else dpResult = 1
                Catch ex As Exception
                    dpLog("Exception in validatekey 2 for user: " & UserName & " :::: " & ex.ToString, ex.StackTrace, True)
                    dpResult = 0
                End Try
            End If

            If dpResult Then

                If dpResult Then
                    LicenseInfo = 1
                Else
                    LicenseInfo = 0
                End If
                SN = sKey
                ReadLicenseInfo()
                Return True
            Else
                dpLog("Got an invalid Serial Number, so we're just setting it for display purposes.", "", True)
                Return False
            End If
        Catch ex As System.Exception
            dpEx(ex, "Error generating license information")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Calls InstallKey with the name and key as typed. If that returns 0, it retries once with
    ''' every space removed from both, through Squeeze, and returns the second result.
    ''' </summary>
    Friend Shared Function LicenseValidate(ByVal sUser As String, ByVal sKey As String) As Integer
        Dim tResult As Int32
        tResult = InstallKey(sUser, sKey)
        Dim sCleanUser As String
        Dim sCleanKey As String
        If tResult = 0 Then
            sCleanUser = Squeeze(sUser)
            sCleanKey = Squeeze(sKey)
            tResult = InstallKey(sCleanUser, sCleanKey)
            Return tResult
        End If
        Return tResult
    End Function


    Friend Shared Function IsPro() As Boolean
        If Version = dpVersion.DP_VERSION_PRO Then
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Shows the upgrade message naming the feature and the application, then returns Nothing,
    ''' which converts to False.
    ''' </summary>
    Friend Shared Function NeedsPro(ByVal sFeature As String) As Boolean
        DevExpress.XtraEditors.XtraMessageBox.Show(sFeature & " requires the Pro Edition of " & AppName & ". Please visit http://www.vendor.example/dp/purchase.htm for details on how to upgrade.")
        Return Nothing
    End Function
    ''' <summary>
    ''' True exactly when IsPro is true.
    ''' </summary>
    Friend Shared Function HasOffline() As Boolean
        If IsPro() Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Opens the purchase page through webBrowseURL. A failure is logged without a dialog.
    ''' </summary>
    Friend Shared Sub Buy()
        Try
            webBrowseURL(DP_PURCHASE_PAGE)
        Catch ex As Exception
            dpEx(ex, "Failed to call Buy URL", False)
        End Try
    End Sub

End Class
Public Structure MouseLocation
    Public bMouseDown As Boolean
    Public fMouseX, fMouseY As Single
    'DK2 MODIFICATIONS
End Structure

End Module
End Namespace
