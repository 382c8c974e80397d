' Handles single-instance start-up, memory-card arrival and some file operations that go through
' temporary names. At start-up, LoadCard.Init uses a named mutex to tell whether another copy
' already runs and asks dpProcesses.PrevInstances for that copy's windowed processes. A /LoadCard
' drive argument is then sent to them by window message before this process ends. Later,
' DeviceArrived routes an arriving drive to the shared Load Card wizard form on resCode.fMain,
' creating, reusing or replacing that form.
Imports System.Web.Mail
Imports Microsoft.Win32
Imports Microsoft.VisualBasic.Compatibility
Imports DPWEBLib
Imports DPEXIFLib
Imports DPSYNCLib
Imports System.Threading
Imports DevExpress.XtraEditors
Imports System.Messaging
Imports System.Runtime.InteropServices
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports Scripting
Imports System.Web.HttpUtility
Imports Microsoft.VisualBasic
Imports System.IO
Imports System.Data.OleDb
Imports System.Diagnostics
Imports System.Math
Imports SkySoftware.ShellObjects.Enumerations

Namespace DigitalPro.dpUtil
''' <summary>
''' Collects the other running processes of this executable that own a main window, keyed by process
''' Id as a string. The name lookup includes the current process, which the Id test removes. The
''' Collection may be empty, and Nothing comes back after a logged exception.
''' </summary>
Friend Class dpProcesses

    Shared Function PrevInstances() As Collection
        Try
            Dim ProcessList As Collection = New Collection
            Dim p As Process = Process.GetCurrentProcess()

            Dim prevProcess As Process
            Dim tProcessList() As Process = Process.GetProcessesByName(p.ProcessName)
            If Not (tProcessList Is Nothing) And tProcessList.Length > 0 Then
                For Each prevProcess In tProcessList
                    If prevProcess.Id <> p.Id Then
                        ' Processes without a main window are left out, because LoadCard.Init
                        ' needs a window handle to send to.
                        If Not (prevProcess.MainWindowHandle.Equals(Nothing)) AndAlso prevProcess.MainWindowHandle.ToInt32 <> 0 Then
                            ProcessList.Add(prevProcess, CStr(prevProcess.Id))
                        End If
                    End If
                Next
                Return ProcessList
            Else
                Return Nothing
            End If

        Catch ex As Exception
            DP.dpEx(ex, "Failure getting Previous instance information", False)
            Return Nothing
        End Try
    End Function
End Class
''' <summary>
''' Init must run first: it sets TraceLoadCard, takes the instance mutex and may end the process.
''' DeviceArrived reads DriveLetter, which is assigned elsewhere, to choose between its old and new
''' arrival paths.
''' </summary>
Friend Class LoadCard

    Friend Shared LoadCardRequested As String = ""
    Friend Shared DriveLetter As String
    ''' <summary>
    ''' Kept in a shared field so the owned mutex stays referenced for the life of the process.
    ''' </summary>
    Public Shared mutPrev As Mutex
    Private Shared TraceLoadCard As Boolean

    Friend Shared Sub Init(ByVal runArgs As String)
        Try
            ' Only the exact text True in the first trace_loadcard value turns on the message-box
            ' traces. A missing key or any other spelling leaves them off.
            Dim traceNodes As String() = System.Configuration.ConfigurationSettings.AppSettings.GetValues("trace_loadcard")
            If Not (traceNodes Is Nothing) AndAlso traceNodes.Length > 0 AndAlso traceNodes(0) = "True" Then
                TraceLoadCard = True
            Else
                TraceLoadCard = False
            End If
            Dim sep As String = " "
            ' Splitting on single spaces turns an empty command line into one empty element, not
            ' zero, which is why the checks below also test args(0) = "".
            Dim args As String() = runArgs.Split(sep.ToCharArray)
            Dim TargetHandle As Integer = 0
            Dim createdNew As Boolean = False
            ' createdNew is True only for the process that creates the named mutex. That process
            ' returns at once and starts normally, so the argument handling below runs only in a
            ' second copy.
            mutPrev = New Mutex(True, "DigitalPro_Instance", createdNew)
            If createdNew = True Then
                Return
            End If
            Dim PrevInstancesList As Collection = dpProcesses.PrevInstances
            If Not PrevInstancesList Is Nothing Then
            Else

            End If
            If (Not PrevInstancesList Is Nothing) AndAlso (args.Length = 0 OrElse args(0) = "") Then
                Dim resp As DialogResult = New DialogResult
                resp = XtraMessageBox.Show("There is already another instance of DigitalPro running. Do you wish to switch to it?", "Second Instance of DigitalPro", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End
            End If
            ' A second copy started with /LoadCard sends the drive to every windowed previous copy
            ' and then ends. If no such copy is found, it keeps running and stores the drive in
            ' LoadCardRequested. A second copy started without arguments has already ended above.
            If args.Length > 0 AndAlso args(0) = "/LoadCard" Then
                If Not PrevInstancesList Is Nothing AndAlso PrevInstancesList.Count > 0 Then
                    Dim CurrLoadCardArg As String = ""
                    If args.Length > 1 AndAlso args(1) <> "" Then
                        CurrLoadCardArg = args(1)
                    End If
                    Dim TargetProc As Process
                    For Each TargetProc In PrevInstancesList
                        Try
                            'below If just an optimization
                            If Not TargetProc.MainWindowHandle.Equals(New System.IntPtr(0)) Then
                                TargetHandle = TargetProc.MainWindowHandle.ToInt32
                                If TraceLoadCard Then
                                    MsgBox("Sending Load Card message to Handle: " & TargetHandle.ToString)
                                End If
                                Const WM_LOADCARD As Integer = 32868
                                ' Both message parameters carry the character code of the drive's
                                ' first letter. For example, "E:" sends 69.
                                ' Without a drive argument 0 is sent, which names no drive.
                                Dim iDrive As Integer = 0
                                If CurrLoadCardArg <> "" Then iDrive = Asc(CurrLoadCardArg(0))
                                winCode.SendMessage(TargetHandle, WM_LOADCARD, iDrive, iDrive)
                            Else
                                If TraceLoadCard Then
                                    MsgBox("Got no window handle for running instance of DigitalPro")
                                End If
                            End If
                        Catch e As Exception
                            ' A failure for one target is reported, and the loop moves on to the
                            ' next copy before this process ends.
                            MsgBox("Unable to send Load Card / AutoPlay message to current instance of DigitalPro" & e.ToString)
                        End Try
                    Next
                    End
                Else
                    ' Only the first character is kept, so /LoadCard E:\ stores "E". Without a
                    ' second argument, args(1) raises, the outer Catch logs it, and
                    ' LoadCardRequested stays empty.
                    LoadCardRequested = CStr(args(1)(0))
                End If
            Else
                'No arguments, just start as normal
            End If
        Catch e As Exception
            DP.dpEx(e, "Failed to initialize Load Card", False)
        End Try
    End Sub

    ''' <summary>
    ''' Fields must stay in this order and width, because DeviceArrived reads DeviceType and
    ''' UnitMask from it as a volume-arrival record. UnitMask holds one bit per drive letter, bit 0
    ''' for A.
    ''' </summary>
    Structure WinDevice
        Dim MySize As Integer
        Dim DeviceType As Integer
        Dim ReservedField As Integer
        Dim UnitMask As Integer
        Dim Flags As Integer
    End Structure
    Private Declare Auto Function FindWindow Lib "user32" _
         (ByVal lpClassName As String, _
         ByVal lpWindowName As String) As IntPtr

    Private Declare Auto Function GetWindowText Lib "user32" _
        (ByVal hwnd As IntPtr, _
        ByVal lpString As String, _
        ByVal cch As Integer) As Integer


    ''' <summary>
    ''' Hands a newly arrived drive to a busy or visible Load Card form. Otherwise it decodes an
    ''' old-style arrival from devStruct and asks the user, or opens the wizard directly for a
    ''' new-style DriveLetter.
    ''' </summary>
    Friend Shared Sub DeviceArrived(ByVal devStruct As WinDevice)
        Static ignoreNewCard As Boolean = False
        ' The ignore_new_card option is read from the registry with a default of 0. It is honoured
        ' only when DriveLetter is empty; a set DriveLetter bypasses it.
        If DriveLetter Is Nothing OrElse DriveLetter = "" Then
            If CDbl(GetSetting(DP.SPLicense.RegName, "Settings", "ignore_new_card", "0")) > 0 Then
                If TraceLoadCard Then
                    MsgBox("Exiting Device Arrival because user has checked Ignore Load Card in Options")
                End If
                DP.dpLog("Exiting Device Arrival because user has checked Ignore Load Card in Options", "", True)
                Exit Sub
            End If
        End If
        Try
            ' While loading is already under way, the drive goes to the existing form, or is
            ' dropped when there is none. Either way nothing new is opened.
            If DP.dpLoadProcessing Then
                If Not resCode.fMain.fGetPhotos Is Nothing Then
                    DP.dpLog("About to set drive letter for already processing form: " & DriveLetter, "", True)
                    If TraceLoadCard Then
                        MsgBox("About to set drive letter for already processing form: " & DriveLetter)
                    End If
                    resCode.fMain.fGetPhotos.SetDrive(DriveLetter, False)
                Else
                    DP.dpLog("No Get Photo form but already in load processing, so exiting.", "", True)
                    If TraceLoadCard Then
                        MsgBox("No Get Photo form but already in load processing, so exiting.")
                    End If
                End If
                Exit Sub
            Else
                ' A visible, idle form is retargeted rather than a second one opened. A hidden
                ' form falls through and is reused below.
                If Not resCode.fMain.fGetPhotos Is Nothing Then
                    If resCode.fMain.fGetPhotos.Visible Then
                        DP.dpLog("About to set drive for non processing form: " & DriveLetter, "", True)
                        If TraceLoadCard Then
                            MsgBox("About to set drive for non processing form: " & DriveLetter)
                        End If
                        resCode.fMain.fGetPhotos.SetDrive(DriveLetter, False)
                        Exit Sub
                    End If
                End If
            End If

            Dim DriveArrivedOK As Short

            Dim dlgResult As Integer
            DriveArrivedOK = 1

            ' An empty DriveLetter selects the old path, which derives the letter from
            ' devStruct.UnitMask. Any other value is used as given.
            If DriveLetter Is Nothing OrElse DriveLetter = "" Then
                'Old style drive arrival 
                DP.dpLog("Got an old style device arrival", "", True)
                If TraceLoadCard Then
                    MsgBox("Got an old style device arrival")
                End If
                Const DBT_DEVTYP_VOLUME As Integer = &H2
                Dim devAction As Integer
                devAction = devStruct.DeviceType '(this call has already been cast for the correct windevice type'
                offlineCode.offlineUpdateDrives()
                Dim unitMasks(25) As Integer
                Dim Counter As Short
                Dim Result As Integer

                Try
                    Select Case devAction
                        Case DBT_DEVTYP_VOLUME
                            ' Fills unitMasks with powers of two, from 1 up to 2^25, one for each
                            ' letter A to Z.
                            Result = 1
                            unitMasks(0) = 1
                            For Counter = CShort(1) To 25
                                Result = Result * 2
                                unitMasks(Counter) = Result
                            Next

                            Dim sNewDrive As String
                            sNewDrive = "(unknown)"
                            ' A mask equal to exactly one power names the drive. For example,
                            ' UnitMask 16 matches Counter 4, and Chr(4 + 65) is "E". A mask with
                            ' several bits set matches nothing, and the name stays (unknown).
                            For Counter = CShort(0) To 25
                                If unitMasks(Counter) = devStruct.UnitMask Then
                                    sNewDrive = CStr(Chr(Counter + 65))
                                    Exit For
                                End If
                            Next
                            Dim fso As Scripting.FileSystemObject = New FileSystemObjectClass
                            Dim foldrv As Drive
                            For Each foldrv In fso.Drives 'hard to differentiate a card reader from a memory stick or digital camera
                                'so, just ignore if it is already a drive letter - prevents Mapped drives for even older cams showing up though
                                If LCase(Left(foldrv.Path, 1)) = LCase(sNewDrive) Then
                                    If foldrv.DriveType <> Scripting.DriveTypeConst.Removable Then
                                        Exit Sub 'this is enough to ignore it
                                    End If
                                End If
                            Next
                            dlgResult = XtraMessageBox.Show("A digital film or similar device has been added to your PC as drive: " & sNewDrive & ". Do you want " & DP.SPLicense.AppName & " to get images from it now?", "Load Card", MessageBoxButtons.YesNo)
                            DriveArrivedOK = 4
                            If dlgResult = MsgBoxResult.Yes Then
                                Try
                                    ' If retargeting or showing the existing form fails, a fresh
                                    ' form replaces it. init, Activate and Refresh then run on
                                    ' whichever form is current, after it is visible, on every
                                    ' arrival.
                                    Try
                                        If resCode.fMain.fGetPhotos Is Nothing Then
                                            resCode.fMain.fGetPhotos = New frmLoadCardWiz(sNewDrive)
                                        Else
                                            resCode.fMain.fGetPhotos.SetDrive(sNewDrive, True)
                                        End If
                                        resCode.fMain.fGetPhotos.Visible = True
                                    Catch exShow As Exception
                                        resCode.fMain.fGetPhotos = New frmLoadCardWiz(sNewDrive)
                                        resCode.fMain.fGetPhotos.Visible = True
                                    End Try
                                    resCode.fMain.fGetPhotos.init()
                                    resCode.fMain.fGetPhotos.Activate()
                                    resCode.fMain.fGetPhotos.Refresh()
                                Catch exLaunch As Exception
                                    DP.dpEx(exLaunch, "Launching load card dialog", True)
                                End Try
                            End If

                    End Select
                Catch exArrival As Exception
                    DP.dpEx(exArrival, "Error processing arrival of digital film or other card.", True)
                End Try
            Else 'New style device load including Load Card Wizard
                ' Same create-or-reuse pattern as the old path, but with no prompt, and False is
                ' passed as the second SetDrive argument.
                Try
                    Try
                        If resCode.fMain.fGetPhotos Is Nothing Then
                            resCode.fMain.fGetPhotos = New frmLoadCardWiz(DriveLetter)
                            DP.dpLog("GOT [for new Load Card Form] DRIVE LETTER: " & DriveLetter, "", True)
                            If TraceLoadCard Then
                                MsgBox("GOT [for new Load Card Form] DRIVE LETTER: " & DriveLetter)
                            End If

                        Else
                            DP.dpLog("GOT [added to existing Load] DRIVE LETTER: " & DriveLetter, "", True)
                            resCode.fMain.fGetPhotos.SetDrive(DriveLetter, False)
                            If TraceLoadCard Then
                                MsgBox("GOT [added to existing Load] DRIVE LETTER: " & DriveLetter)
                            End If
                        End If
                        resCode.fMain.fGetPhotos.Visible = True
                    Catch exShow As Exception
                        DP.dpLog("EXCEPTION GOT [added to existing Load] DRIVE LETTER: " & DriveLetter, "", True)
                        resCode.fMain.fGetPhotos = New frmLoadCardWiz(DriveLetter)
                        resCode.fMain.fGetPhotos.Visible = True
                    End Try
                    resCode.fMain.fGetPhotos.init()
                    resCode.fMain.fGetPhotos.Activate()
                    resCode.fMain.fGetPhotos.Refresh()
                Catch exLaunch As Exception
                    DP.dpEx(exLaunch, "Launching load card dialog", True)
                End Try
            End If

        Catch ex As Exception
            DP.dpEx(ex, "Unable to process Device Arrived", False)
        End Try

    End Sub

End Class
Friend Class Files
    ''' <summary>
    ''' Moves the file's UTC last-write time forward by one millisecond and returns the new value.
    ''' SyncLock locks on the Path string object, so only callers passing the same instance are
    ''' serialized.
    ''' </summary>
    Friend Shared Function NudgeDate(ByVal Path As String) As Date
        SyncLock Path
            Dim fPath As New System.IO.FileInfo(Path)
            Try
                Dim tDate, dt As Date
                ' Rebuilding from components drops ticks below a millisecond, so 10:15:30.2507
                ' becomes 10:15:30.251. At 999 ms the constructor rejects 1000, and the Catch
                ' returns the unchanged time.
                tDate = New System.DateTime(fPath.LastWriteTimeUtc.Year, fPath.LastWriteTimeUtc.Month, fPath.LastWriteTimeUtc.Day, fPath.LastWriteTimeUtc.Hour, fPath.LastWriteTimeUtc.Minute, fPath.LastWriteTimeUtc.Second, fPath.LastWriteTimeUtc.Millisecond + 1)
                dt = tDate
                fPath.LastWriteTimeUtc = dt
                NudgeDate = dt
                Exit Function
            Catch ex As Exception
                DP.dpEx(ex, "Failed to nudge date on: " & Path, False)
                NudgeDate = fPath.LastWriteTimeUtc
                Exit Function
            End Try
        End SyncLock
    End Function

    ''' <summary>
    ''' Returns True only for an existing directory. It returns False for Nothing, an empty string,
    ''' a missing directory, a path whose parent lies under a System Volume folder, or a check that
    ''' throws.
    ''' </summary>
    Friend Shared Function DirectoryValid(ByVal Path As String) As Boolean
        Try
            If Path Is Nothing Then
                DirectoryValid = False
                Exit Function
            End If

            If Path = "" Then
                DirectoryValid = False
                Exit Function
            End If

            ' The test looks at the parent with its root removed. For E:\System Volume
            ' Information\abc, the parent becomes System Volume Information, whose first 13
            ' characters match case-insensitively. The folder itself has parent E:\, which strips
            ' to empty and passes. The length must exceed 13.
            Dim sParent As String = System.IO.Path.GetDirectoryName(Path)
            If Not sParent Is Nothing AndAlso System.IO.Path.IsPathRooted(sParent) Then
                sParent = sParent.Substring(System.IO.Path.GetPathRoot(sParent).Length)
            End If
            If Not sParent Is Nothing AndAlso sParent.Length > 13 Then
                If UCase(sParent.Substring(0, 13)) = "SYSTEM VOLUME" Then
                    DirectoryValid = False
                    Exit Function
                End If
            End If

            If System.IO.Directory.Exists(Path) Then
                DirectoryValid = True
                Exit Function
            Else
                DirectoryValid = False
                Exit Function
            End If
        Catch ex As Exception
            DP.dpEx(ex, "Failed to check path", False)
            DirectoryValid = False
            Exit Function
        End Try
    End Function
    ''' <summary>
    ''' Copies or moves sFrom to sTo and returns True on success. In copy mode, overwriting is left
    ''' to File.Copy. A move without overwrite returns False when the target exists. A move with
    ''' overwrite parks the old target under a temporary name until the new file is in place.
    ''' </summary>
    Friend Shared Function SafeMove(ByVal sFrom As String, ByVal sTo As String, ByVal bCopy As Boolean, Optional ByVal bOverwrite As Boolean = False) As Boolean
        Try
            If bCopy Then
                System.IO.File.Copy(sFrom, sTo, bOverwrite)
            Else
                If Not bOverwrite Then
                    If System.IO.File.Exists(sTo) Then
                        Return False
                    End If
                    DP.dpLog("In MOVEFILE: BEFORE SYSTEM MOVE OF: " & sFrom, "", False)
                    Try
                        Try
                            ' If the move fails, a plain copy is tried instead, which leaves sFrom
                            ' in place. A copy that succeeds still yields True.
                            System.IO.File.Move(sFrom, sTo)
                        Catch ex As Exception
                            DP.dpEx(ex, "Failed to move: " & sFrom & " to: " & sTo & " trying copy.", False)
                            Try
                                System.IO.File.Copy(sFrom, sTo)
                            Catch exC As Exception
                                DP.dpEx(exC, "Failed to move or copy: " & sFrom & " to: " & sTo, False)
                                Return False
                            End Try
                        End Try
                    Catch exS As Exception
                        DP.dpEx(exS, "Failed to do System Move: " & sFrom & " to: " & sTo, False)
                        Return False
                    End Try
                    DP.dpLog("In MOVEFILE: AFTER SYSTEM MOVE TO: " & sTo, "", False)
                Else
                    If System.IO.File.Exists(sTo) Then
                        Dim sTmp As String = ""
                        Try
                            ' The old target is moved aside first, so it can be moved back if the
                            ' incoming move fails.
                            sTmp = DP.dpLocalTempFile(sTo)
                            System.IO.File.Move(sTo, sTmp)
                            Try
                                System.IO.File.Move(sFrom, sTo)
                            Catch exM As Exception
                                System.IO.File.Move(sTmp, sTo)
                                DP.dpEx(exM, "Failed to move: " & sFrom & " to: " & sTo, False)
                                Return False
                            End Try
                            System.IO.File.Delete(sTmp)
                        Catch exO As Exception
                            DP.dpEx(exO, "Failed to create tmpfile for moving: " & sFrom & " to: " & sTo, True)
                            If System.IO.File.Exists(sTmp) Then
                                System.IO.File.Move(sTmp, sTo)
                            End If
                            Return False
                        Finally
                            ' Runs after every exit from the Try, including the Return False
                            ' paths. After a restore or the delete above, the temporary file is
                            ' gone and nothing happens. Otherwise it is recycled or deleted
                            ' according to bUseRecycleBin.
                            If Not sTmp = "" And System.IO.File.Exists(sTmp) Then
                                If DP.dpSettings_Renamed.bUseRecycleBin Then
                                    fileCode.fileRecycle(sTmp, False)
                                Else
                                    System.IO.File.Delete(sTmp)
                                End If
                            End If
                        End Try
                    Else
                        ' With no target to protect, the file is moved directly. A failure reaches
                        ' the outer Catch and returns False.
                        System.IO.File.Move(sFrom, sTo)
                    End If
                End If
            End If
            SafeMove = True
        Catch ex As Exception
            DP.dpEx(ex, "Error doing safe move/ of: " & sFrom & " to: " & sTo, True)
            SafeMove = False
        End Try

    End Function

    ''' <summary>
    ''' Saves through the EXIF control to a temporary name from DP.dpTempFile, with the same
    ''' extension and in the target's directory, then closes the control whether or not the save
    ''' worked. Only after a successful save are the original deleted and the temporary file moved
    ''' into its place. Exceptions leave the default False.
    ''' </summary>
    Friend Shared Function SafeSave(ByVal cExif As DPEXIFLib.DPEXIFCtrl, ByVal SaveFileName As String) As Boolean
        Dim nTmpFile As Integer
        Try
            Dim sTmpFile As String
            Dim bFailed As Boolean
            sTmpFile = DP.dpTempFile(DP.dpExt(SaveFileName), System.IO.Path.GetDirectoryName(SaveFileName))
            bFailed = Not CBool(cExif.SaveAs(sTmpFile))
            cExif.Close()
            If bFailed Then
                Return False
            End If
            ' File.Delete does nothing for a missing file, so saving to a new name also works.
            System.IO.File.Delete(SaveFileName)
            If nTmpFile = 0 Then
                System.IO.File.Move(sTmpFile, SaveFileName)
            End If
            SafeSave = True
        Catch ex As Exception
            DP.dpEx(ex, "Error in Safe Save", False)
        End Try

    End Function
End Class

End Namespace
