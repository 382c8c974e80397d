Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.IO

Imports DigitalPro.dpImaging

Namespace DigitalPro
Module ICC

#Region "Variables and Constants"
    ' maximum size for embedding an ICC Profile
    Const DP_ICC_MAX_SIZE As Integer = 512000

    Dim iBuilder As System.Text.StringBuilder = Nothing
    ''' <summary>
    ''' Shared module-wide and filled by iccInitProfiles through ICCLoadProfiles.
    ''' </summary>
    Public iccStruct As eICCStruct

    ''' <summary>
    ''' Pack 1 with ByValArray marshals the buffer as an inline block of DP_ICC_MAX_SIZE bytes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Private Structure fixedBuf
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=DP_ICC_MAX_SIZE)> _
        Public byteArray() As Byte
    End Structure

    Dim fBuffer As fixedBuf
#End Region

#Region "ICC: Color Profile Options"
    ''' <summary>
    ''' Returns True only when a profile embedded in the file was attached. An image that already
    ''' has a profile, or a file without one, returns False.
    ''' </summary>
    Friend Function FixProfile(targetImage As Atalasoft.Imaging.AtalaImage, FileName As String) As Boolean
        ' If the image has no profile, try to take the one embedded in the file.

        If targetImage.ColorProfile Is Nothing Then
            Try
                Dim prof As Atalasoft.Imaging.ColorManagement.ColorProfile

                ' A failure to read the embedded profile is treated as no profile, not as an
                ' error.
                Try
                    prof = Atalasoft.Imaging.ColorManagement.ColorProfile.FromEmbedded(FileName)
                Catch ex As Exception
                    prof = Nothing
                End Try

                If prof IsNot Nothing Then
                    targetImage.ColorProfile = prof
                    Return True
                End If
            Catch ex As Exception
                dpLog("Failed to fix profile for image: " & FileName, "", True)

                Return False
            End Try
        End If
    End Function

    ''' <summary>
    ''' Every setting falls back to the built-in default path when the registry holds no value. The
    ''' settings must be filled in before ICCLoadProfiles, which reads the files they name.
    ''' </summary>
    Public Sub iccInitProfiles()
        Dim sDefaultFile As String

        sDefaultFile = iccDefaultProfile("ICC_D1X_MODE1")
        dpSettings_Renamed.sICC_D1X_MODE1 = GetSetting(SPLicense.RegName, "Profiles", "ICC_D1X_MODE1", sDefaultFile)

        sDefaultFile = iccDefaultProfile("ICC_D1X_MODE2")
        dpSettings_Renamed.sICC_D1X_MODE2 = GetSetting(SPLicense.RegName, "Profiles", "ICC_D1X_MODE2", sDefaultFile)

        sDefaultFile = iccDefaultProfile("ICC_D1")
        dpSettings_Renamed.sICC_D1 = GetSetting(SPLicense.RegName, "Profiles", "ICC_D1", sDefaultFile)

        sDefaultFile = iccDefaultProfile("ICC_1D")
        dpSettings_Renamed.sICC_1D = GetSetting(SPLicense.RegName, "Profiles", "ICC_1D", sDefaultFile)

        sDefaultFile = iccDefaultProfile("ICC_D1_RAW")
        dpSettings_Renamed.sICC_D1_RAW = GetSetting(SPLicense.RegName, "Profiles", "ICC_D1_RAW", sDefaultFile)

        sDefaultFile = iccDefaultProfile("ICC_D1X_RAW")
        dpSettings_Renamed.sICC_D1X_RAW = GetSetting(SPLicense.RegName, "Profiles", "ICC_D1X_RAW", sDefaultFile)

        sDefaultFile = iccDefaultProfile("ICC_D1H_RAW")
        dpSettings_Renamed.sICC_D1H_RAW = GetSetting(SPLicense.RegName, "Profiles", "ICC_D1H_RAW", sDefaultFile)

        sDefaultFile = iccDefaultProfile("ICC_OTHER")
        dpSettings_Renamed.sICC_Other = GetSetting(SPLicense.RegName, "Profiles", "ICC_OTHER", sDefaultFile)

        sDefaultFile = iccDefaultProfile("ICC_MONITOR")
        dpSettings_Renamed.sICC_MONITOR = GetSetting(SPLicense.RegName, "Profiles", "ICC_MONITOR", sDefaultFile)

        sDefaultFile = iccDefaultProfile("ICC_PRINTER")
        dpSettings_Renamed.sICC_PRINTER = GetSetting(SPLicense.RegName, "Profiles", "ICC_PRINTER", sDefaultFile)

        sDefaultFile = iccDefaultProfile("ICC_WEB")
        dpSettings_Renamed.sICC_WEB = GetSetting(SPLicense.RegName, "Profiles", "ICC_WEB", sDefaultFile)

        sDefaultFile = iccDefaultProfile("ICC_WORKING")
        dpSettings_Renamed.sICC_WORKING = GetSetting(SPLicense.RegName, "Profiles", "ICC_WORKING", sDefaultFile)

        ' This fills the module-level iccStruct, which later ICCAddProfile calls are given to tag
        ' images.
        Call ICCLoadProfiles(iccStruct)
    End Sub

    ''' <summary>
    ''' Returns 1 when the image was tagged and -1 when the EXIF control rejected the profile.
    ''' Otherwise it returns 0, the Short default, and the image is left as it was.
    ''' </summary>
    Public Function ICCAddProfile(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl, ByRef eStruct As imageDB.ImageMetaData, ByRef iccStruct As eICCStruct, ByRef sImageName As String) As Short

        Try
            ' NO EXIF: Can't tag without model
            If eStruct.EXIF Is Nothing Then
                dpLog("Found existing ICC profile for: ", sImageName, True)
                Exit Function
            End If

            If eStruct.IsCamera("NIKON CORPORATION", "", "") Then
                Dim sFName As String
                Dim sPrefix As String

                ' Add Color Profile
                ' ----------------------------------
                ' NOTE: The clean way would be to handle based on ColorSpace (if it exists)
                ' else Multi-sRGB for JPEG map or Single-sRGB. Then adjust the image using
                ' the appropriate ICC transform. When RalroMex postprocesses the D1 (like
                ' the D1X in MODE 1 or 3, Multi-sRGB) it won't need to adjust it. But when it
                ' encounters a D1X in MODE 2, it performs an ICC transform on the image.

                ' We only support custom profiles with the Nikon DSLRs since we're saving
                ' them based on the ColorSpace - every other DSLR has the same metric
                ' Note: We are PASSING the configured ICC Profiles - Otherwise we'd have to pass both
                '       of them down here (MODE1) and (MODE2) and then it would get confusing
                '       because the dialog would be required to say what profile belongs to
                '       which. This is cleaner and (might be) easier to use - but we are
                '       handling different profile files - may not be optimal.

                Select Case eStruct.EXIF.Model
                    ' Select Case takes the first matching case, so "NIKON D2HS" is handled here
                    ' and never reaches the identical entry in the next case.
                    Case "NIKON D50", "NIKON D70S", "NIKON D200", "NIKON D80", "NIKON D40", "NIKON D40X", "NIKON D3", "NIKON D300", "NIKON D2HS", "NIKON D2XS"
                        ' The first character of the file name picks the mode: "_DSC0001.JPG" is
                        ' tagged with the MODE2 profile, and "DSC_0001.JPG" is tagged with the
                        ' MODE1 profile.
                        sFName = Left(System.IO.Path.GetFileName(sImageName), 1)
                        If sFName = "_" Then
                            ' Do MODE2 (Multi-sRGB)
                            If iccStruct.cD1X_Mode2_Profile IsNot Nothing AndAlso Len(iccStruct.cD1X_Mode2_Profile) > 0 Then
                                If Not iccSetProfileString(ctlEXIF, iccStruct.cD1X_Mode2_Profile) Then
                                    DevExpress.XtraEditors.XtraMessageBox.Show("Error tagging MODE2 image: " & sImageName & " with ICC profile.", SPLicense.AppName & " Dialog", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Information)
                                    Return -1
                                End If
                                Return 1
                            Else
                                dpLog("Unable to ICC tag: " & sImageName, " due to no D1X/H Mode 2 profile", True)
                            End If
                        Else
                            If iccStruct.cD1X_Mode1_Profile IsNot Nothing AndAlso Len(iccStruct.cD1X_Mode1_Profile) > 0 Then
                                If Not iccSetProfileString(ctlEXIF, iccStruct.cD1X_Mode1_Profile) Then
                                    DevExpress.XtraEditors.XtraMessageBox.Show("Error tagging MODE1 image: " & sImageName & " with ICC profile.", SPLicense.AppName & " Dialog", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Information)
                                    Return -1
                                End If
                                Return 1
                            Else
                                dpLog("Unable to ICC tag: " & sImageName, " due to no D1X/H Mode 1/3 profile", True)
                            End If
                        End If
                    Case "NIKON D1X", "NIKON D1H", "NIKON D100", "NIKON D2H", "NIKON D70", "NIKON D2HS", "NIKON D2X", "NIKON D1"
                        ' MODE1 will be Nikon Multi-sRGB, Single-Color,  may not have ColorSpace tag
                        ' MODE2 will be Adobe RGB (1998)

                        ' Since most people don't set ExFlag, most of these profiles are in default
                        ' mode. Therefore for the general, base case we'll tag default.
                        '
                        ' D1's use the D1 ICC profile when "profile_d1_images"
                        ' registry setting is turned "on."
                        If eStruct.IsCamera("NIKON CORPORATION", "NIKON D1", "") Then
                            ' Val of the registry string means any nonzero number turns on D1
                            ' tagging. The default "0" leaves D1 images untagged.
                            Dim fOK As Boolean = (Val(GetSetting(SPLicense.RegName, "ICC", "profile_d1_images", "0")) <> 0)
                            If fOK Then
                                If iccStruct.cD1Profile IsNot Nothing AndAlso Len(iccStruct.cD1Profile) > 0 Then
                                    If Not iccSetProfileString(ctlEXIF, iccStruct.cD1Profile) Then
                                        DevExpress.XtraEditors.XtraMessageBox.Show("Error tagging Nikon D1 image: " & sImageName & " with ICC profile.", SPLicense.AppName & " Dialog", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Information)
                                        Return -1
                                    End If
                                    Return 1
                                Else
                                    dpLog("Unable to ICC tag: " & sImageName, " due to no D1 profile", True)
                                End If
                            End If
                        Else
                            ' Query decoder to see which mode profile to apply
                            sPrefix = UCase(Trim(eStruct.EXIF.ColorSpace))

                            If sPrefix = "MODE1" OrElse sPrefix = "MODE3" Then
                                ' Do MODE1/3 (Nikon Multi-sRGB)
                                If iccStruct.cD1X_Mode1_Profile IsNot Nothing AndAlso Len(iccStruct.cD1X_Mode1_Profile) > 0 Then
                                    If Not iccSetProfileString(ctlEXIF, iccStruct.cD1X_Mode1_Profile) Then
                                        DevExpress.XtraEditors.XtraMessageBox.Show("Error tagging MODE1 image: " & sImageName & " with ICC profile.", SPLicense.AppName & " Dialog", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Information)
                                        Return -1
                                    End If
                                    Return 1
                                Else
                                    dpLog("Unable to ICC tag: " & sImageName, " due to no D1X/H Mode 1/3 profile", True)
                                End If
                            Else
                                ' Do MODE2 (Adobe RGB 1998)
                                If iccStruct.cD1X_Mode2_Profile IsNot Nothing AndAlso Len(iccStruct.cD1X_Mode2_Profile) > 0 Then
                                    If Not iccSetProfileString(ctlEXIF, iccStruct.cD1X_Mode2_Profile) Then
                                        DevExpress.XtraEditors.XtraMessageBox.Show("Error tagging MODE2 image: " & sImageName & " with ICC profile.", SPLicense.AppName & " Dialog", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Information)
                                        Return -1
                                    End If
                                    Return 1
                                Else
                                    dpLog("Unable to ICC tag: " & sImageName, " due to no D1X/H Mode 2 profile", True)
                                End If
                            End If
                        End If
                End Select
                ' Non-supported Nikons just cruise along
            Else ' MAKE <> "NIKON CORPORATION"
                ' Canon: EOS-1D, EOS D30, EOS D60
                If eStruct.IsCamera("CANON", "CANON EOS-1D", "") OrElse eStruct.IsCamera("CANON", "CANON EOS D30", "") OrElse eStruct.IsCamera("CANON", "CANON EOS D60", "") Then
                    ' most of these profiles are in default mode - Adobe RGB 1998
                    If Val(GetSetting(SPLicense.RegName, "ICC", "profile_1d_images", "0")) <> 0 Then
                        ' Len of Nothing is 0 in VB, so an unloaded Canon profile simply skips
                        ' tagging.
                        If Len(iccStruct.c1D_Profile) > 0 Then
                            If Not iccSetProfileString(ctlEXIF, iccStruct.c1D_Profile) Then
                                DevExpress.XtraEditors.XtraMessageBox.Show("Error tagging Canon 1D image: " & sImageName & " with ICC profile.", SPLicense.AppName & " Dialog", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Information)
                                Return -1
                            End If
                            Return 1
                        End If
                    Else
                        dpLog("Unable to ICC tag: " & sImageName, " due to no Canon profile", True)
                    End If
                Else
                    dpLog("Found unknown camera model to tag with ICC profile. ", eStruct.EXIF.Model, True)
                End If
            End If

        Catch ex As Exception
            dpLog("Error adding profile to image: " & sImageName, ex.ToString, True)
        End Try
    End Function

    Public Function ICCLoadProfiles(ByRef iccStruct As eICCStruct) As Boolean
        ICCReadProfileString(iccStruct.cD1X_Mode1_Profile, dpSettings_Renamed.sICC_D1X_MODE1)
        ICCReadProfileString(iccStruct.cD1X_Mode2_Profile, dpSettings_Renamed.sICC_D1X_MODE2)
        ' D1H mode profiles are read from the same setting paths as D1X, so both models always
        ' share profile files.
        ICCReadProfileString(iccStruct.cD1H_Mode1_Profile, dpSettings_Renamed.sICC_D1X_MODE1)
        ICCReadProfileString(iccStruct.cD1H_Mode2_Profile, dpSettings_Renamed.sICC_D1X_MODE2)
        ICCReadProfileString(iccStruct.cD1Profile, dpSettings_Renamed.sICC_D1)
        ICCReadProfileString(iccStruct.c1D_Profile, dpSettings_Renamed.sICC_1D)
        ICCReadProfileString(iccStruct.cOtherProfile, dpSettings_Renamed.sICC_Other)
        ICCReadProfileString(iccStruct.cWorkingProfile, dpSettings_Renamed.sICC_WORKING)
    End Function

    ' Purpose   : ICC Profile Routines
    '         - Read ICC profiles (binary files as defined by the ICC organization)
    '           so they can be embedded in images.

    ' read a profile file into a string buffer
    Private Function ICCReadProfileString(ByRef sBuffer As String, ByRef sFileName As String) As Boolean
        Dim iFile As Integer
        Dim lLength As Long

        Try
            If System.IO.File.Exists(sFileName) Then
                ' Grab the icc profile and place in the heap
                ' Open the file
                iFile = FreeFile()
                ' Binary mode is needed so FileGet returns the profile bytes as they are stored in
                ' the file.
                FileOpen(iFile, sFileName, OpenMode.Binary, OpenAccess.Read, OpenShare.Default, -1)

                ' Read in entire profile
                lLength = LOF(iFile)

                If lLength > 0 Then
                    ' Read in the entire contents of the file
                    If lLength > DP_ICC_MAX_SIZE Then
                        DevExpress.XtraEditors.XtraMessageBox.Show("You've specified a profile: " & sFileName & " that is over " & Format(DP_ICC_MAX_SIZE, "###,###") & " bytes. " & _
                                                    SPLicense.AppName & " only supports custom profiles up to: " & Format(DP_ICC_MAX_SIZE, "") & " bytes. Larger profiles can't be used for auto-tagging.", SPLicense.AppName & " Dialog", Windows.Forms.MessageBoxButtons.OK)
                        FileClose(iFile)
                        sBuffer = ""

                        Return False
                    Else
                        ' Set the length of the string to alloc the memory
                        sBuffer = New [String](vbNullChar, CInt(lLength))

                        ' Read into the icc profile buffer
                        FileGet(iFile, sBuffer)

                        FileClose(iFile)
                        ICCReadProfileString = True

                        Return True
                    End If
                Else
                    ' Empty file
                    FileClose(iFile)
                    sBuffer = ""
                    ICCReadProfileString = False

                    Return False
                End If
            Else
                ' A missing file, an empty file or a read error all leave sBuffer empty and return
                ' False.
                sBuffer = ""
                ICCReadProfileString = False

                Return False
            End If
        Catch ex As Exception
            dpEx(ex, "Unable to load profiel string: " & sFileName, False)

            FileClose(iFile)

            sBuffer = ""
            ICCReadProfileString = False

            Return False
        End Try
    End Function

    Private Function ICCReadProfile(ByRef cArray() As Byte, ByRef sFileName As String) As Boolean
        Dim iFile As Integer
        Dim lLength As Long

        On Error GoTo Error_Handler

        ' Grab the icc profile and place in the heap
        If System.IO.File.Exists(sFileName) Then
            ' Open the file
            iFile = FreeFile()
            FileOpen(iFile, sFileName, OpenMode.Binary, OpenAccess.Read, OpenShare.Default, -1)

            ' Read in entire profile
            lLength = LOF(iFile)

            If lLength > 0 Then
                ' Read in the entire contents of the file
                If lLength > DP_ICC_MAX_SIZE Then
                    DevExpress.XtraEditors.XtraMessageBox.Show("You've specified a profile: " & sFileName & " that is over " & Format(DP_ICC_MAX_SIZE, "###,###") & " bytes in size. " & _
                        SPLicense.AppName & " only supports custom profiles up to: " & Format(DP_ICC_MAX_SIZE, "") & " bytes. Larger profiles can't be used for auto-tagging.", SPLicense.AppName & " Dialog", Windows.Forms.MessageBoxButtons.OK)
                    ICCReadProfile = False
                    FileClose(iFile)

                    Exit Function
                Else
                    ' Size the buffer to the exact file length so FileGet reads the whole profile
                    ReDim cArray(LOF(iFile) - 1)

                    FileGet(iFile, cArray)

                    ' Set as temp profile structure - we don't know if it's d1x, d1h, 1d
                    ICCReadProfile = True
                End If
            Else
                ' Empty file
                ICCReadProfile = False
            End If

            ' If we are done close the file
            FileClose(iFile)
        End If

        Exit Function

' Any runtime error in the read lands here and reports failure.
Error_Handler:
        ICCReadProfile = False

        FileClose(iFile)

        Exit Function
    End Function

    ''' <summary>
    ''' All file defaults sit in dpSettings_Renamed.sProfileDir. ICC_PRINTER and unknown keys return "",
    ''' meaning no default profile.
    ''' </summary>
    Public Function iccDefaultProfile(ByRef sIndex As String) As String
        Dim sPPtr As String

        Try
            ' Grab name - get the scheme
            Select Case sIndex
                Case "ICC_D1X_MODE1"
                    sPPtr = Path.Combine(dpSettings_Renamed.sProfileDir, "sRGB Color Space Profile.icm")
                Case "ICC_D1X_MODE2"
                    sPPtr = Path.Combine(dpSettings_Renamed.sProfileDir, "AdobeRGB1998.icc")
                Case "ICC_D1"
                    ' NTSC (1953) profile for the D1
                    sPPtr = Path.Combine(dpSettings_Renamed.sProfileDir, "NTSC1953.icc")
                Case "ICC_D1_RAW"
                    sPPtr = Path.Combine(dpSettings_Renamed.sProfileDir, "d1.dat")
                Case "ICC_D1X_RAW"
                    sPPtr = Path.Combine(dpSettings_Renamed.sProfileDir, "none.icm")
                Case "ICC_D1H_RAW"
                    sPPtr = Path.Combine(dpSettings_Renamed.sProfileDir, "none.icm")
                Case "ICC_1D"
                    sPPtr = Path.Combine(dpSettings_Renamed.sProfileDir, "AdobeRGB1998.icc")
                Case "ICC_OTHER"
                    sPPtr = Path.Combine(dpSettings_Renamed.sProfileDir, "sRGB Color Space Profile.icm")
                Case "ICC_MONITOR"
                    ' Get the monitor profile
                    sPPtr = iccGetMonitorProfile()
                Case "ICC_WEB"
                    ' Web output uses sRGB
                    sPPtr = Path.Combine(dpSettings_Renamed.sProfileDir, "sRGB Color Space Profile.icm")
                Case "ICC_PRINTER"
                    sPPtr = ""
                Case "ICC_WORKING"
                    sPPtr = Path.Combine(dpSettings_Renamed.sProfileDir, "AdobeRGB1998.icc")
                Case Else
                    sPPtr = ""
            End Select

            Return sPPtr
        Catch ex As Exception
            dpEx(ex, "Failed to set profile for: " & sIndex.ToString, False)
            Return ""
        End Try
    End Function

    Public Function iccGetProfiles(ByRef useProfiles As DisplayInfo, ByRef eStruct As imageDB.ImageMetaData, ByRef eImageFileType As imageFileType) As Integer
        ' If a Load or Save profile is specified then use the below as defaults so File Manager sets properly.
        Dim sOutputProfile As String
        Dim useStructProfile As Boolean

        Dim sModel As String
        Dim sColorSpace As String

        ' These fields are reset on every call, so nothing chosen for the previous image carries
        ' over.
        useProfiles.bDeleteInputProfile = False
        useProfiles.inputProfile = ""
        ' Printer and Web keep the output profile the caller picked, because the cases below read
        ' it back.
        If (useProfiles.outputType <> "Printer") And (useProfiles.outputType <> "Web") Then
            useProfiles.outputProfile = ""
        End If
        useProfiles.proofProfile = ""

        ' Set iccColorProfile alias to these profiles - for ease of coding.
        sOutputProfile = ""

        Select Case useProfiles.outputType
            Case "Web"
                If useProfiles.outputProfile <> "" Then
                    sOutputProfile = useProfiles.outputProfile
                Else
                    If File.Exists(dpSettings_Renamed.sICC_WEB) Then
                        sOutputProfile = dpSettings_Renamed.sICC_WEB
                    End If
                End If
            Case "Printer"
                ' Use the saved printer profile
                If File.Exists(useProfiles.outputProfile) Then
                    sOutputProfile = useProfiles.outputProfile
                    useProfiles.proofProfile = ""
                Else
                    sOutputProfile = ""
                    useProfiles.proofProfile = ""
                End If
            ' Working and File do not check that the file exists here; the ICC and Proof branches
            ' below do.
            Case "Working" ' Working
                sOutputProfile = dpSettings_Renamed.sICC_WORKING
            Case "File"
                sOutputProfile = dpSettings_Renamed.sICC_WORKING
            Case "Monitor"
                If File.Exists(dpSettings_Renamed.sICC_MONITOR) Then
                    sOutputProfile = dpSettings_Renamed.sICC_MONITOR
                End If
            Case Else
        End Select

        ''''''''''''''''''''''''''''''''''''''
        ' INPUT PROFILE - Always does the same
        ''''''''''''''''''''''''''''''''''''''
        ' First figure out what color management we're supposed to be using
        Select Case dpSettings_Renamed.sColorCorrect
            ' With colour correction off, this returns before any input profile is chosen, so
            ' inputProfile stays empty.
            Case "Off"
                Return 0
            ' In ICC mode any proof profile is dropped, and a missing output file stops colour
            ' management for this image.
            Case "ICC"
                If File.Exists(sOutputProfile) Then
                    useProfiles.outputProfile = sOutputProfile
                    useProfiles.proofProfile = ""
                Else
                    Return 0
                End If
            Case "Proof"
                ' In Proof mode only screen output gets a proof (printer) profile. Other output
                ' types keep whatever outputProfile already holds.
                If (useProfiles.outputType = "Monitor") Then
                    If File.Exists(dpSettings_Renamed.sICC_PRINTER) Then
                        useProfiles.proofProfile = dpSettings_Renamed.sICC_PRINTER
                    Else
                        useProfiles.proofProfile = ""
                    End If

                    If File.Exists(sOutputProfile) Then
                        useProfiles.outputProfile = sOutputProfile
                    Else
                        Return 0
                    End If
                End If
        End Select

        Select Case eImageFileType
            Case imageFileType.dp_image_file_NikonJPEG, imageFileType.dp_image_file_NikonTIFF

                ' Pick the Nikon profile if ColorSpace Mode1 or 3, if Mode2 Use AdobeRGB
                ' Can also come from Nikon RAW converter in sRGB

                Dim sArrayPtr As String = iccJPEGProfile(eStruct)

                ' An embedded profile wins over the configured ones. bDeleteInputProfile marks the
                ' input profile as a temporary extracted file.
                If sArrayPtr <> "" Then
                    useProfiles.inputProfile = sArrayPtr
                    useProfiles.bDeleteInputProfile = True
                Else
                    sColorSpace = eStruct.EXIF.ColorSpace

                    ' This comparison is case sensitive and untrimmed, unlike the trimmed,
                    ' upper-cased ColorSpace test in ICCAddProfile.
                    Select Case sColorSpace
                        ' Do MODE2 (Adobe RGB 1998)
                        Case "MODE2"
                            If File.Exists(dpSettings_Renamed.sICC_D1X_MODE2) Then
                                useProfiles.inputProfile = dpSettings_Renamed.sICC_D1X_MODE2
                            Else
                                useProfiles.inputProfile = dpSettings_Renamed.sICC_WORKING
                            End If
                        Case "MODE1", "MODE3"

                            ' Do MODE1 or 3 (Nikon Multi-sRGB)
                            If File.Exists(dpSettings_Renamed.sICC_D1X_MODE1) Then
                                useProfiles.inputProfile = dpSettings_Renamed.sICC_D1X_MODE1
                            Else
                                ' When the MODE1 profile file is missing, the web profile (sRGB by
                                ' default) stands in.
                                useProfiles.inputProfile = dpSettings_Renamed.sICC_WEB ' use sRGB here since the serial output is sRGB
                            End If
                        Case Else
                            sModel = eStruct.EXIF.Model
                            Select Case sModel
                                Case "NIKON D1"
                                    useProfiles.inputProfile = dpSettings_Renamed.sICC_D1 ' Only attach profile if the sCamera is a D1
                                Case "CANON EOS-1D", "CANON EOS D30", "CANON EOS D60"
                                    useProfiles.inputProfile = dpSettings_Renamed.sICC_1D ' default AdobeRGB1998.icc
                                Case Else
                                    ' Keep profile from getting tagged into our system if it's not a Nikon D1 or EOS-1D camera
                                    useProfiles.inputProfile = ""
                            End Select
                    End Select
                End If

            Case imageFileType.dp_image_file_1DRaw
                ' Canon profile (default AdobeRGB1998)
                useProfiles.inputProfile = dpSettings_Renamed.sICC_1D

            Case imageFileType.dp_image_file_CanonJPEG

                Dim sArrayPtr As String = iccJPEGProfile(eStruct)

                If sArrayPtr <> "" Then
                    useProfiles.inputProfile = sArrayPtr
                    useProfiles.bDeleteInputProfile = True
                Else
                    useProfiles.inputProfile = dpSettings_Renamed.sICC_1D
                End If
            Case imageFileType.dp_image_file_d1raw
                If File.Exists(dpSettings_Renamed.sICC_D1_RAW) Then
                    useProfiles.inputProfile = dpSettings_Renamed.sICC_D1_RAW
                    ' useStructProfile is set only when the model's RAW profile file exists, and
                    ' it is what makes the result -1.
                    useStructProfile = True
                Else
                    useProfiles.inputProfile = dpSettings_Renamed.sICC_WORKING
                End If
            Case imageFileType.dp_image_file_d1xraw
                If File.Exists(dpSettings_Renamed.sICC_D1X_RAW) Then
                    useProfiles.inputProfile = dpSettings_Renamed.sICC_D1X_RAW
                    useStructProfile = True
                Else
                    ' Default MODE2 (Adobe RGB)
                    If File.Exists(dpSettings_Renamed.sICC_D1X_MODE2) Then
                        useProfiles.inputProfile = dpSettings_Renamed.sICC_D1X_MODE2
                    Else
                        ' Final resort - use the working profile
                        useProfiles.inputProfile = dpSettings_Renamed.sICC_WORKING
                    End If
                End If
            Case imageFileType.dp_image_file_d1hraw, imageFileType.dp_image_file_d100raw
                If File.Exists(dpSettings_Renamed.sICC_D1H_RAW) Then
                    useProfiles.inputProfile = dpSettings_Renamed.sICC_D1H_RAW
                    useStructProfile = True
                Else
                    ' Default MODE2 (Adobe RGB)
                    If File.Exists(dpSettings_Renamed.sICC_D1X_MODE2) Then
                        useProfiles.inputProfile = dpSettings_Renamed.sICC_D1X_MODE2
                    Else
                        ' Final resort - use the working profile
                        useProfiles.inputProfile = dpSettings_Renamed.sICC_WORKING
                    End If
                End If
            Case imageFileType.dp_image_file_JPEG, imageFileType.dp_image_file_TIF
                Dim sArrayPtr As String = iccJPEGProfile(eStruct)
                If sArrayPtr <> "" Then
                    useProfiles.inputProfile = sArrayPtr
                    useProfiles.bDeleteInputProfile = True
                Else
                    useProfiles.inputProfile = "" ' unprofiled images are not profiled
                End If
            Case imageFileType.dp_image_file_Cache
                useProfiles.inputProfile = dpSettings_Renamed.sICC_WORKING
                useProfiles.bDeleteInputProfile = False
        End Select

        ' 1 means both an input and an output profile were chosen; 0 means no colour transform
        ' should be set up.
        If ((useProfiles.inputProfile <> "") And (useProfiles.outputProfile <> "") And Not useStructProfile) Then Return 1
        ' -1 tells the caller that the input profile is a camera RAW profile file, not a plain ICC
        ' input profile.
        If ((useProfiles.inputProfile <> "") And (useProfiles.outputProfile <> "") And useStructProfile) Then Return -1

        Return 0
    End Function

    Dim appliedProfiles As DisplayInfo

    ' Purpose   : Set the color transform on the EXIF control from the selected profiles
    Public Function iccSetCorrectionTransform(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl, ByRef useProfiles As DisplayInfo, ByRef eImageFileType As imageFileType) As Boolean
        Dim lRetVal As Integer

        On Error GoTo Error_Handler

        ' Setup the ICC Profiles for the selected profile (based on Prefs)
        If (useProfiles.inputProfile <> "") And (useProfiles.outputProfile <> "") And File.Exists(useProfiles.inputProfile) And File.Exists(useProfiles.outputProfile) Then
            If useProfiles.inputProfile = "" Then useProfiles.inputProfile = Nothing
            ' useProfiles is passed ByRef, so the caller's empty proof profile becomes Nothing
            ' after this call.
            If useProfiles.proofProfile = "" Then useProfiles.proofProfile = Nothing
            If useProfiles.outputProfile = "" Then useProfiles.outputProfile = Nothing

            ' A first argument of 1 builds the transform from the three files, and a nonzero
            ' return means the control accepted it.
            lRetVal = ctlEXIF.SetColorTransform(1, useProfiles.inputProfile, useProfiles.proofProfile, useProfiles.outputProfile)
            If lRetVal <> 0 Then
                ' appliedProfiles keeps the profiles of the last transform that was applied, and is emptied
                ' whenever none is in force.
                appliedProfiles.inputProfile = useProfiles.inputProfile
                appliedProfiles.outputProfile = useProfiles.outputProfile
                appliedProfiles.proofProfile = useProfiles.proofProfile

                Return True
            Else
                appliedProfiles.inputProfile = ""
                appliedProfiles.outputProfile = ""
                appliedProfiles.proofProfile = ""
                Return False
            End If
        Else
            ' A first argument of 0 clears any transform, so a later image is not drawn with
            ' profiles chosen for an earlier one.
            lRetVal = ctlEXIF.SetColorTransform(0, "", "", "")
            appliedProfiles.inputProfile = ""
            appliedProfiles.outputProfile = ""
            appliedProfiles.proofProfile = ""
        End If
        Exit Function

Error_Handler:
        dpError("Creating Color Transform")
    End Function

    Public Function iccLoadPrinterProfiles(ByRef lstControl As System.Windows.Forms.ComboBox) As Boolean
        ' let the user change Printer profile - Add ICC printer profiles to the DropDown list
        Dim sPList As String
        Dim sCDir As String

        ' Reset the items
        lstControl.Items.Clear()
        ' Item 0 is always this entry, so SelectedIndex 0 stays valid even when the colour
        ' directory yields no files.
        lstControl.Items.Add("Use Printer's Color Management")

        sCDir = iccGetColorDirectory()
        If sCDir <> "" Then
            sPList = Trim(sCDir)

            ' Add all printer profiles to list dropdown for choosing which to use for
            ' print preview and for choosing which to use for printing

            ' Add every file in the color directory
            Dim CurPtr As IO.FileInfo
            ' Every file in the colour directory is listed, whatever its extension.
            For Each CurPtr In New IO.DirectoryInfo(sCDir).GetFiles()
                ' Only the bare file name is listed, so the choice must be joined with
                ' iccGetColorDirectory to open it.
                lstControl.Items.Add(CurPtr.Name)
            Next
        Else
            ' Just use the default profile for this selection
        End If

        ' Set the default index to the first item
        lstControl.SelectedIndex = 0

    End Function

    ' Purpose   : Get the system color directory
    Public Function iccGetColorDirectory() As String
        Dim iSize As Integer
        Dim cPath As String
        Dim sDir As String

        ' The buffer is filled with MAX_PATH null characters; GetColorDirectory writes into it,
        ' and trailing nulls are cut off below.
        cPath = New [String](vbNullChar, device.MAX_PATH)

        sDir = ""
        iSize = device.MAX_PATH
        iSize = winCode.GetColorDirectory(sDir, cPath, iSize)

        ' GetColorDirectory returns nonzero on success; on failure an empty string means no colour
        ' directory.
        If iSize <> 0 Then
            Return cPath.TrimEnd(CChar(vbNullChar))
        Else
            Return ""
        End If
    End Function

    ' Purpose   : Get profiles from the current image to see if it is ICC tagged.
    Public Function iccJPEGProfile(ByRef estruct As imageDB.ImageMetaData) As String
        Dim sProfile As New System.Text.StringBuilder(12000)

        Try
            Dim ip As Atalasoft.Imaging.ColorManagement.ColorProfile = New Atalasoft.Imaging.ColorManagement.ColorProfile(estruct.FullPath)

            If ip IsNot Nothing Then
                ' The extracted profile is written to a temporary .icm file in the image's own
                ' folder.
                Dim sFileName As String = dpTempFile("icm", Path.GetDirectoryName(estruct.FullPath))
                ip.Save(sFileName)

                If File.Exists(sFileName) Then
                    Return sFileName
                Else
                    Return ""
                End If

            Else
                Return ""
            End If
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ' Purpose   : Get the profile data from the current image if it is ICC tagged.
    Public Function iccJPEGProfileMemory(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl) As String
        Dim sProfile As String

        On Error GoTo Error_Handler

        ' The result is empty when the image has no profile, the data is empty or the control
        ' raises an error.
        If ctlEXIF.ICCProfileExists <> 0 Then

            sProfile = ctlEXIF.ICCProfileGetDataVBString
            ' An empty profile falls through into Error_Handler and also returns an empty string.
            If Len(sProfile) <> 0 Then
                Return sProfile
            End If
        Else
            Return ""
        End If

Error_Handler:
        Return ""
    End Function

    ' Purpose   : Set profiles on the current image
    Public Function iccSetProfileString(ByRef ctlexif As DPEXIFLib.DPEXIFCtrl, ByRef sPtr As String) As Boolean
        Dim lReturnBytes As Integer

        ' An empty or missing profile string returns False without touching the image.
        If sPtr Is Nothing OrElse sPtr = "" Then
            Return False
        Else
            ' A profile block is created only when the image has none, so an existing one is
            ' overwritten in place.
            If ctlexif.ICCProfileExists = 0 Then
                lReturnBytes = ctlexif.ICCProfileCreate
            End If

            iBuilder = New System.Text.StringBuilder(sPtr)
            lReturnBytes = ctlexif.ICCProfileSetDataVBString(iBuilder.ToString, iBuilder.Length)

            ' Success means the control stored every character; a 3144-character profile must
            ' report 3144 bytes written.
            If lReturnBytes = sPtr.Length Then
                Return True
            End If
            Return False
        End If
    End Function

    Public Function iccGetMonitorProfile() As String
        Return Atalasoft.Imaging.ColorManagement.ColorProfile.GetScreenProfileName()
    End Function

#End Region

End Module
End Namespace
