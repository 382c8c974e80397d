' Builds and locates offline archives, which are catalogs of small JPEG proxies for images on
' volumes that may later go offline. SetOfflineDir must set dpSettings_Renamed.sOfflineDir first,
' because offlineCreate places each archive in a subfolder of it. That subfolder also holds a
' dpinfo.txt recording the source volume's serial number, name and folder. offlineCreate gets the
' volume data from offlineGetDriveInfo, writes one tagged proxy per image and adds the archive to
' the offline navigation group. offlineIsLoaded later matches a stored serial and name against the
' mounted drives.
Imports System.IO
Imports DigitalPro.rcError
Imports DigitalPro.DP
Imports Atalasoft.Imaging.Codec
Imports Atalasoft.Imaging
Imports System.Collections
Imports DevExpress.XtraEditors

Namespace DigitalPro
Public Module offlineCode

    Const offline_PROXY_QUALITY As Integer = 32

    Public Const DP_OFFLINE_EXTENSION As String = "ofl"

    ''' <summary>
    ''' Returns True once sOfflineDir names an existing folder. It uses the registry setting if that
    ''' folder exists, or else an offline folder under the working directory, created when absent.
    ''' If creation fails, the error is reported and the function falls through to its default
    ''' result, False.
    ''' </summary>
    Public Function SetOfflineDir() As Boolean
        Dim di As IO.DirectoryInfo
        Dim sTemp As String

        Try
            ''' Set Offline folder
            sTemp = GetSetting(SPLicense.RegName, "Options", "offline_archive_dir", "")
            If sTemp <> "" And IO.Directory.Exists(sTemp) Then
                dpSettings_Renamed.sOfflineDir = sTemp
                Return True
            Else
                sTemp = IO.Path.Combine(dpSettings_Renamed.sWorkingDir, "offline") ''' default location
                If IO.Directory.Exists(sTemp) Then
                    dpSettings_Renamed.sOfflineDir = sTemp
                    Return True
                Else
                    Try
                        di = IO.Directory.CreateDirectory(sTemp)
                        If di Is Nothing Then
                            Return False
                        Else
                            dpSettings_Renamed.sOfflineDir = sTemp
                            Return True
                        End If
                    Catch ex As Exception
                        dpEx(ex, "Unable to create offline folder: " + sTemp, True)
                    End Try
                End If
            End If
        Catch ex As Exception
            dpEx(ex, "Failed to set offline folder.", False)
        End Try
    End Function

    ''' <summary>
    ''' Returns True only when the license allows offline use and no proxy save failed. A missing
    ''' source folder or a failed proxy save returns False, while images whose preview fails to load
    ''' are reported and skipped. An existing archive folder is reused, and its dpinfo.txt keys are
    ''' set again.
    ''' </summary>
    Public Function offlineCreate(ByRef sName As String, ByRef sFolderPath As String, ByRef bCatalogSubFolders As Boolean) As Boolean
        Dim dir As DirectoryInfo
        Dim sTemp, sTemp2, sNewImageFile, sDB, sDir As String
        Dim lResult As Integer
        Dim cImage As New clImage
        Dim cImageOffline As New clImage
        Dim NewInfo As New dpImaging.DisplayInfo
        Dim oldCursor As Cursor
        Dim navItem As DevExpress.XtraNavBar.NavBarItem
        Dim fInfo As FileInfo
        Dim bCreatingDB As Boolean
        Dim nNumScans As Integer
        Dim nImage As Integer
        Dim sVolumeName As String

        Dim lSN As Integer


        Dim aList As New SortedList

        Try
            oldCursor = Cursor.Current
            Cursor.Current = Cursors.WaitCursor

            If SPLicense.HasOffline Then
                If Not IO.Directory.Exists(sFolderPath) Then
                    'warning!
                    XtraMessageBox.Show("The requested folder: " + sFolderPath + " does not exist or is not online. Please put it online before creating the Archive.", SPLicense.AppName + " Dialog", 0, MessageBoxIcon.Information)
                    Exit Function
                End If
                sDir = IO.Path.Combine(dpSettings_Renamed.sOfflineDir, sName)
                If System.IO.Directory.Exists(sDir) Then
                    bCreatingDB = True
                Else
                    bCreatingDB = False
                    Try
                        If Directory.Exists(dpSettings_Renamed.sOfflineDir) Then
                            Directory.CreateDirectory(sDir)
                        Else
                            Directory.CreateDirectory(dpSettings_Renamed.sOfflineDir)
                            Directory.CreateDirectory(sDir)
                        End If
                    Catch ex As Exception
                        XtraMessageBox.Show("Unable to create the offline archive folder: " + sDir + " please make sure it is on a writable volume.", SPLicense.AppName + " Dialog", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Return False
                    End Try
                End If
                dir = New DirectoryInfo(sFolderPath)
                sDB = IO.Path.Combine(sDir, "dpinfo.txt")

                ' When the drive cannot be read, lSN and sVolumeName keep their starting values, 0
                ' and Nothing, and those are what get stored.
                offlineGetDriveInfo(sFolderPath, lSN, sVolumeName)


                iniKeySet(sDB, "Offline", "SerialNumber", Format(lSN, ""))
                iniKeySet(sDB, "Offline", "VolumeName", sVolumeName)
                iniKeySet(sDB, "Offline", "Location", sFolderPath)

                NewInfo.outputType = ""

                ' AddFiles fills the sorted list, with bCatalogSubFolders passed through; the loop
                ' then takes its FileInfo values in key order.
                AddFiles(aList, dir, bCatalogSubFolders)
                Dim cw As New dpWorkspace
                For Each fInfo In aList.Values
                    ' Only files classed as dp_image get a proxy; every other file raises a
                    ' message box and is skipped.
                    If dpImaging.IsImageFile(fInfo.FullName) = dpImaging.eImageType.dp_image Then
                        cImage.Init(fInfo.FullName, True)
                        sNewImageFile = IO.Path.Combine(sDir, DP.dpSafeName(fInfo.Name, DP_OFFLINE_EXTENSION))
                        lResult = cImage.LoadFile(cw, 0, dpImaging.imageType.Save, NewInfo, True, False, Nothing, False)
                        If lResult = 0 Then
                            dpImaging.lWidth = DigitalPro.dpImaging.PreviewWidth
                            dpImaging.lHeight = DigitalPro.dpImaging.PreviewHeight
                            ' An image of exactly 570 by 375 is saved as loaded. Any other image
                            ' is shrunk to the preview size only when both its sides exceed it, so
                            ' an image wider but not taller than the preview keeps its size.
                            If cw.Image.Width = 570 And cw.Image.Height = 375 Then
                            ElseIf dpImaging.lWidth < cw.Image.Width AndAlso dpImaging.lHeight < cw.Image.Height Then
                                dpImaging.BackPreviewSize(cw, dpImaging.lWidth, dpImaging.lHeight, False)
                            End If
                            Try
                                ' When the image database holds a record for the source, MoveTo is
                                ' called on it with the proxy path before the proxy is written.
                                Dim im As imageDB.ImageMetaData = DPDB.findOriginalImage(cImage)
                                If Not im Is Nothing Then
                                    im.MoveTo(sNewImageFile, True)
                                End If

                                ' The source's metadata goes into the encoder before cw.Save, so
                                ' it is written into the proxy along with the quality-32 JPEG
                                ' data.
                                Dim enc As New JpegEncoder(offline_PROXY_QUALITY)
                                cImage.PreserveMetaData(enc, True, Nothing, 0, False)
                                cw.Save(sNewImageFile, enc)
                                resCode.fMain.fOffline.lblStatus.Text = "Cataloging: " & cImage.sTitle
                                resCode.fMain.fOffline.Refresh()

                                ' The tags are written into the saved proxy, so they must come after cw.Save.
                                cImageOffline.Init(sNewImageFile, True)
                                cImageOffline.WriteTag(dpImgTags.TAG_PROXY, 0, "Offline", True, False)
                                cImageOffline.WriteTag(dpImgTags.TAG_VOLSERIAL, lSN, "", True, False)
                                cImageOffline.WriteTag(dpImgTags.TAG_VOLNAME, 0, sVolumeName, True, False)
                                ' Drops a drive letter and colon, e.g. "E:\Shoots\a.nef" becomes
                                ' "\Shoots\a.nef", so the path holds whichever letter the drive
                                ' gets later. A path without one (/media/...) stays whole.
                                sTemp2 = If(Mid(cImage.sFullPath, 2, 1) = ":", Microsoft.VisualBasic.Right(cImage.sFullPath, Len(cImage.sFullPath) - 2), cImage.sFullPath)
                                cImageOffline.WriteTag(dpImgTags.TAG_FILEPATH, 0, sTemp2, True, False)

                            Catch ex As Exception
                                ' A failure here ends the whole run with False; proxies already
                                ' written stay in the archive folder.
                                dpEx(ex, "Unable to save proxy preview for: " + fInfo.Name, True)
                                Return False
                            End Try
                        Else
                            XtraMessageBox.Show("Error: " + Format(lResult, "") + " generating preview for offline image: " + cImage.sFullPath, SPLicense.AppName + " Dialog", 0, MessageBoxIcon.Information)
                        End If
                    Else
                        XtraMessageBox.Show("Error: " + Format(lResult, "") + " cataloging image: " + fInfo.FullName, SPLicense.AppName + " Dialog", 0, MessageBoxIcon.Information)
                    End If
                Next

                resCode.fMain.fOffline.lblStatus.Text = "Finished Cataloging files."

                Dim OfflineFolder As New DevExpress.XtraNavBar.NavBarGroup
                Try
                    ' A failure to add the navigation item is reported, but the function still
                    ' returns True.
                    OfflineFolder = resCode.fMain.cProjects.Groups(resCode.fMain.DP_GROUP_OFFLINE)
                    navItem = Shoots.ItemCreate(resCode.fMain.cProjects, OfflineFolder, New IO.DirectoryInfo(sDir), resCode.fMain.dp_IMAGE_INDEX_OFFLINE, True)

                Catch ex As Exception
                    dpEx(ex, "Unable to create the offline catalog since the catalog folder is not accessible.", True)
                End Try


                offlineCreate = True

            End If
            Cursor.Current = oldCursor
        Catch ex As Exception
            dpEx(ex, "Creating offline catalog.", True)
            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' Reads the serial number and volume name of the drive named by the path's first two
    ''' characters, for example E: from E:\Shoots. Any error jumps to errMsg and returns with the
    ''' outputs unchanged.
    ''' </summary>
    Public Sub offlineGetDriveInfo(ByRef sFolderPath As String, ByRef lSN As Integer, ByRef sVolumeName As String)
        Dim oFs As Scripting.FileSystemObject
        Dim oDrv As Scripting.Drive
        On Error GoTo errMsg
        oFs = New Scripting.FileSystemObject
        oDrv = oFs.GetDrive(Left(sFolderPath, 2))
        If oDrv Is Nothing Then
            Exit Sub
        End If
        lSN = oDrv.SerialNumber
        sVolumeName = (oDrv.VolumeName)
        Exit Sub
errMsg:
    End Sub

    Public Sub offlineUpdateDrives()

    End Sub

    ''' <summary>
    ''' Returns the root path of the first mounted drive whose serial number equals Val(sVolSerial)
    ''' and whose volume name equals sVolName, or an empty string when none match. Failure to create
    ''' the scripting object is reported through dpError.
    ''' </summary>
    Public Function offlineIsLoaded(ByRef sVolSerial As String, ByRef sVolName As String) As String
        Dim oFs As Scripting.FileSystemObject
        Dim oDrv As Scripting.Drive
        Dim oFc As Scripting.DriveCollection

        On Error GoTo errMsg
        oFs = New Scripting.FileSystemObject
        ' From here on, an error, such as reading a drive that is not ready, stores Err.Number in
        ' lError and resumes at the following statement.
        On Error GoTo errMsg2
        Dim lError As Integer

        offlineIsLoaded = ""
        oFc = oFs.Drives
        For Each oDrv In oFc
            ' Resume Next after an error in the outer If condition lands inside its block. lError,
            ' cleared for each drive, is therefore checked again so that a drive that raised an
            ' error is not returned.
            lError = 0
            If oDrv.SerialNumber = Val(sVolSerial) And oDrv.VolumeName = sVolName Then
                If lError = 0 Then
                    offlineIsLoaded = oDrv.Path
                    Exit Function
                End If
            End If
        Next
        Exit Function
errMsg:
        dpError("Error initializng scripting component to get drive objects")
        Exit Function
errMsg2:
        lError = Err.Number
        Resume Next
    End Function

End Module
End Namespace
