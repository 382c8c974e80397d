' Loads the application's startup settings and wraps the Windows private-profile calls used for
' ini files. IniInit chooses the registry key name, the user name and a working folder, and
' creates the database object. It then derives the shoot, submission, preview, cache, template,
' profile and file-cabinet folders from registry values read with GetSetting, along with font,
' JPEG and dialog defaults, and finally registers the skin library. The work is split across three
' Try blocks, so an exception in one goes to dpEx and the next block still runs. iniGet supplies a
' cached section name to iniKeyGet, and iniKeySet writes keys, deletes keys or removes whole
' sections.
Imports System.Configuration

Namespace DigitalPro
Public Module iniCode
    Public Declare Function TextOut Lib "gdi32" Alias "TextOutA" (ByVal hdc As Integer, ByVal X As Integer, ByVal Y As Integer, ByVal lpString As String, ByVal nCount As Integer) As Integer
    ''' <summary>
    ''' Section name that iniGet caches from SPLicense.AppName on its first call; later changes to
    ''' AppName are not picked up. iniKeySet declares its own local of the same name.
    ''' </summary>
    Dim sAPP As String
    Public Const sDirInfoFileName As String = "dirinfo.txt"
    Public Const sDPInfoFileName As String = "dpinfo.txt"
    Public gfRenameOnly As Boolean


    Public Sub IniInit()
        Dim thread As System.Threading.Thread
        Try
            ' The name comes from the product name in the running assembly's version resource; the
            ' empty-name default is applied a few lines below.
            SPLicense.AppName = System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).ProductName
            ' RegName is the registry application key for every GetSetting and SaveSetting call
            ' that follows, so it must be set before any of them.
            If dpIsGALNORIA() Then
                SPLicense.RegName = "DigitalPro4"
            Else
                SPLicense.RegName = "DigitalPro3"
            End If
            dpLog("After setting Regname to: ", SPLicense.RegName, True)
            thread = System.Threading.Thread.CurrentThread()
            ' A thread's Name can be assigned only once, so a second call of IniInit throws here
            ' and the catch skips loading the user name.
            thread.Name = "UI"
            thread.Priority = System.Threading.ThreadPriority.AboveNormal
            If SPLicense.AppName = "" Then SPLicense.AppName = "DigitalPro"
            SPLicense.UserName = GetSetting(SPLicense.RegName, "Options", "user_info_name", "")
            ' An empty user_info_name falls back to system_info_name and then to a placeholder;
            ' the result is saved so later starts read user_info_name directly.
            If SPLicense.UserName = "" Then
                SPLicense.UserName = GetSetting(SPLicense.RegName, "Options", "system_info_name", "(registered user name)")
                SaveSetting(SPLicense.RegName, "Options", "user_info_name", SPLicense.UserName)
            End If
        Catch ex As Exception
            dpEx(ex, "Got error just setting Username", False)
        End Try

        Try
            Dim sPath As String
            ' Under dpIsGALNORIA, Program Files on drive C is tried and then drive D; otherwise
            ' the folder of the running executable is used.
            If dpIsGALNORIA() AndAlso System.IO.Directory.Exists("c:\program files\DigitalPro") Then
                sPath = "c:\Program Files\DigitalPro"
            ElseIf dpIsGALNORIA() AndAlso System.IO.Directory.Exists("d:\program files\DigitalPro") Then
                sPath = "d:\Program Files\DigitalPro"
            Else
                sPath = Application.StartupPath
            End If
            ' If the chosen folder is missing, the same two Program Files locations are retried;
            ' if neither exists, the check below shows a critical message and End stops the
            ' process.
            If Not System.IO.Directory.Exists(sPath) Then
                dpLog("Panic trying to get working dir of: " & sPath, "", True)
                If System.IO.Directory.Exists("C:\Program Files\digitalpro") Then
                    sPath = "C:\Program Files\digitalpro"
                    dpLog("Set working dir of: " & sPath, "", True)
                ElseIf System.IO.Directory.Exists("D:\Program FIles\digitalpro") Then
                    sPath = "D:\Program Files\digitalpro"
                    dpLog("Set working dir of: " & sPath, "", True)
                End If
            End If
            dpSettings_Renamed.sWorkingDir = sPath
            If Not System.IO.Directory.Exists(dpSettings_Renamed.sWorkingDir) Then
                MsgBox("Serious error: Working folder: " & dpSettings_Renamed.sWorkingDir & " does not exist. Unable to continue.", MsgBoxStyle.Critical)
                End
            End If
            dpLog("After setting working directory to: ", dpSettings_Renamed.sWorkingDir, True)

            dpImaging.SetMemoryMap(False)
            dpLog("After setting Memory Map False", "", True)

            Try
                ' Failures while creating or initialising the database go to dpEx in their own
                ' Try, so folder setup continues.
                DPDB = New clDB
                DPDB.init()
            Catch ex As Exception
                dpEx(ex, "Error creating database class", True)
            End Try
            dpLog("After creating DPDB", "", True)
            If Not System.IO.Directory.Exists(System.IO.Path.Combine(dpSettings_Renamed.sWorkingDir, "layouts")) Then
                DevExpress.XtraEditors.XtraMessageBox.Show("No layouts found using current working directory of: " & dpSettings_Renamed.sWorkingDir & " resetting to: " & dpSettings_Renamed.sWorkingDir)
            End If
            dpLog("Before initializing help, working dir set to: ", dpSettings_Renamed.sWorkingDir, True)
            Dim sDir As String

            ' if there is a path found in ini use it otherwise use the defaults
            sDir = GetSetting(SPLicense.RegName, "Options", "shoot_dir", "")
            ' A stored shoot folder is used only if it is non-blank, exists and differs, ignoring
            ' case, from the working folder; a stored value equal to the working folder in other
            ' letter case falls back to its shoots subfolder.
            If Not sDir Is Nothing AndAlso sDir <> "" AndAlso System.IO.Directory.Exists(sDir) AndAlso LCase(sDir) <> LCase(dpSettings_Renamed.sWorkingDir) Then
                dpSettings_Renamed.sShootDir = sDir
            Else
                dpSettings_Renamed.sShootDir = System.IO.Path.Combine(dpSettings_Renamed.sWorkingDir, "shoots")
            End If

            ' The submission folder follows the same rule, except that it may equal the working
            ' folder.
            sDir = GetSetting(SPLicense.RegName, "Options", "submission_dir", "")
            If sDir <> "" AndAlso System.IO.Directory.Exists(sDir) Then
                dpSettings_Renamed.sSubmissionDir = sDir
            Else
                dpSettings_Renamed.sSubmissionDir = System.IO.Path.Combine(dpSettings_Renamed.sWorkingDir, "submissions")
            End If
            Dim sArr() As String = ConfigurationSettings.AppSettings.GetValues("image_previews")

            ' A missing appSettings key, the literal DEFAULT, or a nonexistent folder all select
            ' image_previews under the working folder, which is created if needed.
            If sArr Is Nothing OrElse sArr(0) Is Nothing OrElse sArr(0) = "DEFAULT" OrElse Not System.IO.Directory.Exists(sArr(0)) Then
                dpSettings_Renamed.sPreviewDir = System.IO.Path.Combine(dpSettings_Renamed.sWorkingDir, "image_previews")
            Else
                dpSettings_Renamed.sPreviewDir = sArr(0)
            End If
            If Not System.IO.Directory.Exists(dpSettings_Renamed.sPreviewDir) Then
                System.IO.Directory.CreateDirectory(dpSettings_Renamed.sPreviewDir)
                dpLog("Created preview folder: " & dpSettings_Renamed.sPreviewDir, "", True)
            Else
                dpLog("Using existing preview folder: " & dpSettings_Renamed.sPreviewDir, "", True)
            End If
            ' The cache, template and profile paths are only built here, not created.
            dpSettings_Renamed.sCacheDir = System.IO.Path.Combine(dpSettings_Renamed.sPreviewDir, "image_cache")
            dpSettings_Renamed.sTemplateDir = System.IO.Path.Combine(dpSettings_Renamed.sWorkingDir, "templates")
            dpSettings_Renamed.sProfileDir = System.IO.Path.Combine(dpSettings_Renamed.sWorkingDir, "profiles")
            ' SEE IF GOT FONT
            Dim sFontName As String
            Dim iFontSize As Integer
            sFontName = GetSetting(SPLicense.RegName, "Display", "LTFontName", "Times New Roman")
            ' Val turns non-numeric text into 0, and a Font of size 0 throws; control then goes to
            ' the outer catch, and every later setting in this block stays unset.
            iFontSize = Val(GetSetting(SPLicense.RegName, "Display", "LTFontSize", "10"))
            dpSettings_Renamed.LTFont = New Font(sFontName, iFontSize)
            resCode.tracePrint("After setting folders")

            Dim sFileCabinetDir As String
            sFileCabinetDir = GetSetting(SPLicense.RegName, "Options", "file_cabinet_dir", "")
            If sFileCabinetDir = "" Then
                sFileCabinetDir = getDefaultPath("My Pictures")  ' default value if not set
            End If

            ' A missing folder is created only when its drive root exists. If the root is absent
            ' or creation fails, the code uses Photos under the personal folder on Unix, or
            ' C:\Photos elsewhere, without creating it. Exceptions here are swallowed and keep
            ' whatever path was reached.
            If System.IO.Directory.Exists(sFileCabinetDir) = False Then
                Try
                    If System.IO.Directory.Exists(System.IO.Path.GetPathRoot(sFileCabinetDir)) Then
                        System.IO.Directory.CreateDirectory(sFileCabinetDir)
                        If Not System.IO.Directory.Exists(sFileCabinetDir) Then
                            sFileCabinetDir = If(Environment.OSVersion.Platform = PlatformID.Unix, System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "Photos"), "C:\Photos")
                        End If
                    Else
                        sFileCabinetDir = If(Environment.OSVersion.Platform = PlatformID.Unix, System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "Photos"), "C:\Photos")
                    End If
                Catch ex As Exception
                End Try
            End If
            dpSettings_Renamed.sFileCabinetDir = sFileCabinetDir

            dpSettings_Renamed.sFileCabinetMulti = GetSetting(SPLicense.RegName, "Options", "file_cabinet_multi_drives", "True")

            ' get jpeg qty also
            dpSettings_Renamed.JPEGQuality = Val(GetSetting(SPLicense.RegName, "Performance", "JPEGQuality", "80"))
            dpSettings_Renamed.JPEGQualityWeb = Val(GetSetting(SPLicense.RegName, "Performance", "JPEGQualityWeb", "40"))

            ' The three options are reset to -1 on every start instead of being read back. DPI and
            ' scale come from the registry, with defaults of 300 and 2000.
            FormState.stFileDialog.iRenameOption = -1
            FormState.stFileDialog.iMoveCopyOption = -1
            FormState.stFileDialog.iFormat = -1
            FormState.stFileDialog.lDPI = Val(GetSetting(SPLicense.RegName, "Settings", "DPI", "300"))
            FormState.stFileDialog.lPixels = Val(GetSetting(SPLicense.RegName, "Settings", "Scale", "2000"))
            FormState.stFileDialog.sSubmission = ""
            ' Set defaults on get photos
            FormState.stGetPhotoDialog.sDrive = GetSetting(SPLicense.RegName, "Settings", "GetPhotoDrive", "d:")
            FormState.stGetPhotoDialog.sDirectory = GetSetting(SPLicense.RegName, "Settings", "GetPhotoDirectory", "")
            FormState.stGetPhotoDialog.bDirectoryOnly = GetSetting(SPLicense.RegName, "Settings", "GetPhotoDirectoryOnly", "False")
            FormState.stGetPhotoDialog.bHurry = GetSetting(SPLicense.RegName, "Settings", "InaHurry", "False")
            FormState.stGetPhotoDialog.bParanoid = GetSetting(SPLicense.RegName, "Settings", "Paranoid", "False")
            FormState.stGetPhotoDialog.sShoot = GetSetting(SPLicense.RegName, "Settings", "Shoot", "False")
            resCode.tracePrint("End of IniInit")
        Catch Ex1 As Exception
            dpEx(Ex1, "Error in Initialization", True)
        End Try

        ' Skin registration has its own Try, so a failure there is logged without affecting the
        ' settings already loaded.
        Try
            Try
            Catch exS As Exception
                dpEx(exS, "didn't find skins to register", False)
            End Try
            DevExpress.UserSkins.BonusSkins.Register()
            DevExpress.Skins.SkinManager.EnableFormSkins()
        Catch Ex As Exception
            dpEx(Ex, "Unable to register Bonus Skins", False)
        End Try


    End Sub

    ''' <summary>
    ''' Reads a key under the cached section; a name of digitalpro3 or digitalpro4 in any case
    ''' becomes DigitalPro, so both share one section.
    ''' </summary>
    Public Function iniGet(ByRef sFile As String, ByRef sKey As String, ByRef sDefault As String) As String
        If sAPP = "" Then sAPP = SPLicense.AppName
        ' 1/23/03 convert to digitalpro
        If LCase(sAPP) = "digitalpro3" Then sAPP = "DigitalPro"
        If LCase(sAPP) = "digitalpro4" Then sAPP = "DigitalPro"
        Return iniKeyGet(sFile, sAPP, sKey, sDefault)
    End Function

    ''' <summary>
    ''' Reads through a 128-character buffer. GetPrivateProfileString copies the value, or sDefault
    ''' when the key is missing, and returns the character count without the terminator, which Left
    ''' uses to drop the padding. For the value abc it returns 3 and the result is abc, while longer
    ''' values are cut to 127 characters.
    ''' </summary>
    Public Function iniKeyGet(ByRef sFile As String, ByRef sSection As String, ByRef sKey As String, ByRef sDefault As String) As String
        Dim sBuffer As String
        Dim iRetLen As Integer
        Dim iLen As Integer

        sBuffer = Space(128)
        iLen = Len(sBuffer)
        iRetLen = GetPrivateProfileString(sSection, sKey, sDefault, sBuffer, iLen, sFile)
        iniKeyGet = Left(sBuffer, iRetLen)
    End Function

    ''' <summary>
    ''' An empty sFile writes to a file named by SPLicense.AppName, and the API's result is
    ''' returned. Because the parameters are ByRef, renaming a digitalpro3 section also changes the
    ''' caller's variable.
    ''' </summary>
    Public Function iniKeySet(ByRef sFile As String, ByRef sSection As String, ByRef sKey As String, ByRef sValue As String) As Integer
        Dim sAPP As String
        If sFile = "" Then
            sAPP = SPLicense.AppName
        Else
            sAPP = sFile
        End If
        ' 1/23/03 convert to digitalpro
        If LCase(sSection) = "digitalpro3" Then sSection = "DigitalPro"
        If sKey <> "" Then
            ' A value of 0, ignoring surrounding spaces, or an empty value passes a null string,
            ' which deletes the key instead of writing it.
            If Trim(sValue) = "0" Or Len(sValue) = 0 Then
                iniKeySet = WritePrivateProfileString(sSection, sKey, vbNullString, sAPP)
            Else
                iniKeySet = WritePrivateProfileString(sSection, sKey, sValue, sAPP)
            End If
        Else
            ' An empty key passes null for both key and value, which removes the whole section.
            iniKeySet = WritePrivateProfileString(sSection, vbNullString, vbNullString, sAPP)
        End If
    End Function
End Module
End Namespace
