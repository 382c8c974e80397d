' Runs the load-card wizard's transfer of image files from a card, drive or folder into a shoot or
' a filing folder. init picks the source drive, and CreateImageList checks the source, works out
' the destination and fills the shared sorted file list. LoadImages then copies the dialog's
' options onto a Background.BackgroundLoadCard worker and hands it off. LoadCardCallback passes
' the worker's progress to the form's thread, and DoneLoading shows statistics and may offer to
' format the card. State shared between these steps lives in form fields such as dpLoadProcessing,
' bLoadCancel, CardLoadThread, cfFileList, CardLoadStats and FilingDestination, and saveState
' writes the dialog's choices to the registry.
#Region "Imports"
Imports System
Imports System.Threading
Imports System.IO
Imports System.Collections.Generic
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.Xml.XPath
Imports System.Management
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports ActiproSoftware.Shared
Imports ActiproSoftware.Shared.UI
Imports ActiproSoftware.Wizard
Imports SkySoftware.FileView
Imports SkySoftware.FolderView
Imports SkySoftware.ShComboBox
Imports DevExpress.Utils
Imports DevExpress.BonusSkins
Imports DevExpress.LookAndFeel
Imports DevExpress.XtraReports
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views
Imports DevExpress.XtraGrid.Registrator
Imports DevExpress.XtraBars
Imports DevExpress.XtraNavBar
Imports DevExpress.XtraLayout
Imports DevExpress.XtraLayout.Utils
Imports EXIFextractor
Imports DigitalPro.imageDB
Imports DigitalPro.resCode
Imports DigitalPro.dpUtil
Imports DigitalPro.appWebProj.WebProjectEvents
#End Region

Namespace DigitalPro
Partial Friend Class frmLoadCardWiz
    Inherits DevExpress.XtraEditors.XtraForm

#Region " Windows Event handlers "

    ''' <summary>
    ''' Cancel does two different things. Once a worker has been created, it only raises the shared
    ''' CancelLoad flag and leaves the form open so the load can wind down. With no worker, it
    ''' closes the form and clears the main form's reference to it.
    ''' </summary>
    Private Sub wizLoadCard_CancelButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles wizLoadCard.CancelButtonClick
        ' Set first so that DoneLoading can later see that the run was cancelled and skip
        ' formatting the card.
        bLoadCancel = True
        If Not (CardLoadThread Is Nothing) Then
            Background.BackgroundLoadCard.CancelLoad = True
        Else
            Me.Close()
            fMain.fGetPhotos = Nothing
        End If
    End Sub

#End Region

#Region " Form Property Procedures "

    ''' <summary>
    ''' Returns the cached drive letter. While the cache is empty, it reads the last saved value
    ''' from the registry on each call and stores it.
    ''' </summary>
    Friend Function GetDrive() As String

        If mvar_DriveLetter <> "" Then
            Return mvar_DriveLetter
        Else
            mvar_DriveLetter = GetSetting(SPLicense.RegName, "Defaults", "load_card_drive", "")
            Return mvar_DriveLetter
        End If

    End Function

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Returns the path of the item selected in the drive combo, or an empty string if reading it
    ''' throws.
    ''' </summary>
    Private Function GetPath() As String

        Try
            Dim sPath As String = SystemDrives.SelectedItem.Path
            ' A bare drive letter such as "E" becomes "E:\" so that it can be used as a directory
            ' path.
            If Len(sPath) = 1 Then sPath &= ":\"
            Return sPath
        Catch ex As Exception
            dpEx(ex, "Failed to get path", False)
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Checks the source, resolves the destination folder and fills cfFileList with the files to
    ''' load. Returns True only when all of that succeeds. sToDir and bCopy are outputs passed back
    ''' by reference. The destination is resolved before the card is scanned, so a new shoot or
    ''' folder created here can remain even when a later step returns False.
    ''' </summary>
    Private Function CreateImageList(ByRef cfFileList As SortedList, ByRef sToDir As String, _
                                           ByRef bCopy As Boolean, Optional ByVal bRecurse As Boolean = True, _
                                           Optional ByVal SourceDir As String = Nothing, Optional ByVal ShootName As String = Nothing, _
                                           Optional ByVal AdditionalReader As Boolean = False) As Boolean
        Try
            Me.Cursor = Cursors.WaitCursor

            Dim f As dpFolder
            Dim dirSource As DirectoryInfo

            Dim shGrp As DevExpress.XtraNavBar.NavBarGroup
            Dim shLink As DevExpress.XtraNavBar.NavBarItem
            Dim lShoot As dpFolder
            Dim dirImageSource As DirectoryInfo

            ' With no explicit source, the drive selected in the combo is used.
            If SourceDir Is Nothing OrElse SourceDir = "" Then
                SourceDir = GetPath()
            End If

            If Len(SourceDir) = 1 Then
                SourceDir = SourceDir & ":\"
            End If

            If Not System.IO.Directory.Exists(SourceDir) Then
                XtraMessageBox.Show("The digital film location you have selected, " & SourceDir & " does not exist. " & _
                                    "Please re-specify and try again.", "", _
                                     MessageBoxButtons.OK, MessageBoxIcon.Information)
                dpLoadProcessing = False
                bLoadCancel = False
                Return False
            End If

            ' The caller receives the copy-versus-move choice through the ByRef bCopy.
            If chkCopyImages.CheckState = CheckState.Checked Then
                bCopy = True
            Else
                bCopy = False
            End If

            ' All shoots hang off this navigation group. Without it, no shoot destination can be
            ' resolved.
            Try
                shGrp = fMain.cProjects.Groups(fMain.DP_GROUP_SHOOTS)
            Catch ex As Exception
                dpEx(ex, "You have deleted your Shoots folder. Please re-start or re-install " & SPLicense.AppName & ".", True)
                Return False
            End Try

            Try
                ' Exactly one filing option decides sToDir. With none selected, the method stops
                ' with a message.
                If Me._optAddToShoot_0.Checked Then
                    'Add to an existing shoot
                    shLink = shGrp.ItemLinks(ctlShootCombo.SelectedIndex).Item
                    ' The selected combo index is used directly as the index into the group's
                    ' links, so the combo and the group must list the shoots in the same order.
                    lShoot = fMain.folderCache(shLink.Tag)
                    sToDir = lShoot.sPathName
                ElseIf Me._optAddToShoot_1.Checked Then
                    'Create a new shoot
                    shLink = Shoots.AddShoot(txtNewShootName.Text, AdditionalReader)
                    ' AddShoot returns Nothing when the shoot cannot be created, and the load is
                    ' abandoned silently here.
                    If shLink Is Nothing Then Return False
                    f = fMain.folderCache(shLink.Tag)
                    sToDir = f.sPathName
                ElseIf Me.optUseFolderNames.Checked Then
                    ' In folder-name mode the caller must pass a shoot name. An empty or missing
                    ' name returns False with no message.
                    If Not (ShootName Is Nothing OrElse ShootName = "") Then
                        shLink = Shoots.AddShoot(ShootName, AdditionalReader)
                        If shLink Is Nothing Then Return False
                        f = fMain.folderCache(shLink.Tag)
                        sToDir = f.sPathName
                    Else
                        Return False
                    End If
                ElseIf Me._optAddToShoot_2.Checked Then
                    'To a traditional photo archiving system
                    If Not System.IO.Directory.Exists(Me.lblFilingLocation.Text) Then
                        If XtraMessageBox.Show("The filing folder you have selected does not exist. Do you want to create it?", "Create?", MessageBoxButtons.YesNo) = System.Windows.Forms.DialogResult.Yes Then
                            System.IO.Directory.CreateDirectory(Me.lblFilingLocation.Text)
                        Else
                            Return False
                        End If
                    End If
                    sToDir = Me.lblFilingLocation.Text
                    If Me.chkSubFolder.CheckState = CheckState.Checked Then
                        If Me.txtSubFolder.Text <> "" Then
                            Dim sSubPattern As String = Me.txtSubFolder.Text
                            ' The sub-folder pattern is expanded into a folder name, which is
                            ' created under the filing location if it does not already exist.
                            Dim sSubFolder As String = fileCode.fileNamePattern(sSubPattern, Nothing, "")
                            If Not IO.Directory.Exists(IO.Path.Combine(sToDir, sSubFolder)) Then
                                IO.Directory.CreateDirectory(IO.Path.Combine(sToDir, sSubFolder))
                            End If
                            sToDir = IO.Path.Combine(sToDir, sSubFolder)
                        Else
                            XtraMessageBox.Show("Please specify a sub-folder pattern for " & SPLicense.AppName & " to use, or de-select sub-folder creation.", "", _
                                                 MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Return False
                        End If
                    End If
                Else
                    XtraMessageBox.Show("No filing option selected. Please select and re-try", "", _
                                         MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return False
                End If

                ' This checks the drive selected in the combo, not SourceDir. The "My Computer"
                ' entry has no real path, so it is allowed through.
                If Not System.IO.Directory.Exists(SystemDrives.SelectedItem.Path) Then
                    If Not SystemDrives.SelectedItem.DisplayName = MY_COMPUTER_TEXT Then
                        XtraMessageBox.Show("The drive or folder you have specified: " & SystemDrives.SelectedItem.Path & " does not currently exist in Windows. If it is a Flash card or Microdrive, Windows may still be in the process of recognizing and mapping it, or may have mapped it to a different drive letter.", "", _
                                     MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Return False
                    End If
                End If
            Catch ex As Exception
                dpEx(ex, "Reading Settings from Load Card Dialog", True)
                Return False
            End Try

            Try
                dirSource = New DirectoryInfo(SourceDir)

                ' Files directly in the source folder are added without recursion while the shared
                ' list is locked.
                SyncLock cfFileList
                    fileCode.AddFiles(cfFileList, dirSource, False)
                End SyncLock

                ' Each immediate sub-folder is then scanned with the recursion flag passed on, and
                ' the status text reports which folder is being read.
                If bRecurse Then
                    For Each dirImageSource In dirSource.GetDirectories()
                        SetProgress("Scanning " & dirImageSource.Name, -1, -1)
                        fileCode.AddFiles(cfFileList, dirImageSource, bRecurse)
                    Next
                End If
            Catch ex As Exception
                dpEx(ex, "Reading digital film card", True)
                Return False
            End Try

            Return True
        Catch ex As Exception
            dpEx(ex, "General error creating image list", False)
            Return False
        Finally
            ' The wait cursor is restored on every exit path, including the early returns.
            Me.Cursor = Cursors.Default
        End Try
    End Function

#End Region

#Region " Utility Functions "

    ''' <summary>
    ''' Makes sure the archive folder exists, asking before it creates it. Returns a new timestamped
    ''' sub-folder inside it, or an empty string if the user declines or an error occurs.
    ''' </summary>
    Private Function ValidateBackupFolder() As String

        Try
            Dim sTarget As String
            Dim iResp As Integer

            If Not IO.Directory.Exists(lblBackupFolder.Text) Then
                iResp = XtraMessageBox.Show("You have specified an archive folder: " & lblBackupFolder.Text & ". " & _
                                      "Do you want " & SPLicense.AppName & " to create it?", "", _
                                       MessageBoxButtons.YesNo)
                If iResp = System.Windows.Forms.DialogResult.Yes Then
                    dpMkDir(lblBackupFolder.Text)
                Else
                    Return ""
                End If
            End If

            ' The "MMddyy-HHmmss" name gives each run its own folder, unless two runs fall in the
            ' same second. In that case the existing folder is reused.
            sTarget = IO.Path.Combine(lblBackupFolder.Text, Format(Now, "MMddyy-HHmmss"))
            If IO.Directory.Exists(sTarget) Then
            Else
                IO.Directory.CreateDirectory(sTarget)
            End If
            Return sTarget
        Catch ex As Exception
            dpEx(ex, "Unable to set backup folder", False)
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Reads the backup, tagging, rename and caption options and copies them onto a new
    ''' BackgroundLoadCard worker, then hands the worker to Background to run. A True result means
    ''' the worker was handed off, not that the files have been moved.
    ''' </summary>
    Private Function LoadImages(ByRef cfFileList As SortedList, ByVal sToDir As String, ByVal bCopy As Boolean) As Boolean

        Dim sBackupFolder As String
        Dim bDoBackup As Boolean
        Dim bDoTagNikon As Boolean
        Dim bDoTagCanon As Boolean
        Dim bAutoTag As Boolean
        Dim iTagTest As Integer
        Dim sCredit As String
        Dim sCopyRight As String

        ' dpLoadProcessing acts as a re-entry guard. A second device arrival during a load is only
        ' logged, and the function returns its default of False.
        If dpLoadProcessing Then
            dpLog("Got a second device arrival while processing the first", "", True)
        Else
            lblInstructions.Text = "Image transfer in progress..."
            dpLoadProcessing = True
            ' DoneLoading reads this destination later when it shows the completion balloon.
            FilingDestination = sToDir

            Try
                Try
                    'Ready to begin the image loading
                    If chkICCProfile.Checked OrElse chkPhotoInfo.Checked Then
                        bAutoTag = True
                    End If

                    Try
                        If chkBackupFolder.CheckState = CheckState.Unchecked Then
                            bDoBackup = False
                        Else
                            If Not IO.Directory.Exists(lblBackupFolder.Text) Then
                                If XtraMessageBox.Show("You have specified an archive folder: " & lblBackupFolder.Text & ". " & _
                                                        "Do you want " & SPLicense.AppName & " to create it?", "", _
                                                         MessageBoxButtons.YesNo) = System.Windows.Forms.DialogResult.Yes Then
                                    dpMkDir(lblBackupFolder.Text)
                                Else
                                    ' If the user declines to create the archive folder, the
                                    ' function returns False. The outer Finally still clears
                                    ' dpLoadProcessing.
                                    Exit Function
                                End If
                            End If
                            ' This uses the same timestamped sub-folder scheme as
                            ' ValidateBackupFolder, so each backup gets its own folder under the
                            ' archive location.
                            sBackupFolder = IO.Path.Combine(lblBackupFolder.Text, Format(Now, "MMddyy-HHmmss"))
                            If IO.Directory.Exists(sBackupFolder) Then
                            Else
                                IO.Directory.CreateDirectory(sBackupFolder)
                            End If

                            bDoBackup = True
                        End If
                    Catch ex As Exception
                        dpEx(ex, "Error creating backup folder for loading images.", True)
                        dpLoadProcessing = False
                        Return False
                    End Try

                    Try
                        If chkPhotoInfo.CheckState = CheckState.Checked Then
                            sCredit = GetSetting(SPLicense.RegName, "Options", "iptc_credit", "Photo by " & SPLicense.UserName)
                            sCopyRight = GetSetting(SPLicense.RegName, "Options", "copyright", "Copyright " & SPLicense.UserName)
                        End If

                        If chkICCProfile.CheckState = CheckState.Checked Then
                            ' Val turns the stored text into a number, and any non-zero value
                            ' enables tagging. A missing setting defaults to "0", so tagging is
                            ' off.
                            iTagTest = CInt(Val(GetSetting(SPLicense.RegName, "ICC", "profile_d1_images", "0")))
                            If iTagTest <> 0 Then
                                bDoTagNikon = True
                            Else
                                bDoTagNikon = False
                            End If
                            iTagTest = CInt(Val(GetSetting(SPLicense.RegName, "ICC", "profile_1d_images", "0")))
                            If iTagTest <> 0 Then
                                bDoTagCanon = True
                            Else
                                bDoTagCanon = False
                            End If
                        End If

                    Catch ex As Exception
                        dpEx(ex, "Reading Settings from Load Card Dialog", True)
                        dpLoadProcessing = False
                        Return False
                    End Try

                    ' The worker is stored in a form field. The Cancel handler tests that field to
                    ' choose between stopping the load and closing the form.
                    CardLoadThread = New Background.BackgroundLoadCard
                    CardLoadThread.cfFileList = cfFileList
                    CardLoadThread.TargetDirectory = sToDir

                    If bDoBackup Then
                        CardLoadThread.BackupImages = True
                        CardLoadThread.BackupDirectory = sBackupFolder
                    Else
                        CardLoadThread.BackupImages = False
                    End If

                    If bCopy Then
                        CardLoadThread.CopyImages = True
                    Else
                        CardLoadThread.CopyImages = False
                    End If

                    If bDoTagNikon Then
                        CardLoadThread.TagNikonImages = True
                    Else
                        CardLoadThread.TagNikonImages = False
                    End If

                    If bDoTagCanon Then
                        CardLoadThread.TagCanonImages = True
                    Else
                        CardLoadThread.TagCanonImages = False
                    End If

                    If bAutoTag Then
                        CardLoadThread.AutoTag = True
                    Else
                        CardLoadThread.AutoTag = False
                    End If

                    ' An indeterminate checkbox also turns renaming on, because only Unchecked
                    ' turns it off.
                    If chkImageRename.CheckState <> CheckState.Unchecked Then
                        CardLoadThread.RenameImages = True
                    Else
                        CardLoadThread.RenameImages = False
                    End If

                    If chkLoadAdditionalReaders.Checked Then
                        CardLoadThread.LoadAdditionalReaders = True
                    Else
                        CardLoadThread.LoadAdditionalReaders = False
                    End If

                    CardLoadThread.ImageRenameString = Me.txtImageRename.Text
                    CardLoadThread.ImageCaption = Me.txtImageCaption.Text           ' Legacy default Caption

                    If chkPhotoInfo.CheckState = CheckState.Checked Then
                        CardLoadThread.AddPhotoInfo = True
                    Else
                        CardLoadThread.AddPhotoInfo = False
                    End If
                    CardLoadThread.Credit = sCredit
                    CardLoadThread.CopyRight = sCopyRight

                    If chkEXIFInfo.Checked Then
                        CardLoadThread.AddEXIFasIPTC = True
                    Else
                        CardLoadThread.AddEXIFasIPTC = False
                    End If

                    If bCustomCaption Then
                        CardLoadThread.CustomCaption = True
                    Else
                        CardLoadThread.CustomCaption = False
                    End If
                    CardLoadThread.CustomDataStruct = customCaptionStruct
                    If chkICCProfile.CheckState = CheckState.Checked Then
                        CardLoadThread.AddICCProfile = True
                    Else
                        CardLoadThread.AddICCProfile = False
                    End If
                    ' The worker reports status, percent done and running statistics through this
                    ' delegate.
                    CardLoadThread.LCCallback = New LoadCardCallbackDelegate(AddressOf LoadCardCallback)

                    ' The total count is captured before the worker starts, while the list still
                    ' holds every file found.
                    ImageCount = cfFileList.Count

                    ' Every option must be set on the worker before this call, because the worker
                    ' takes its settings from these properties.
                    Background.backgroundCreateLoadCardThread(CardLoadThread)
                Catch ex As Exception
                    dpEx(ex, "Failed in LoadImages", False)
                    dpLoadProcessing = False
                    Return False
                Finally
                    Me.Cursor = Cursors.Default
                    ' bLoadCancel is reset here so that a cancel from an earlier run does not
                    ' carry over into this one.
                    bLoadCancel = False
                End Try
                Return True
            Finally
                dpLoadProcessing = False
                Me.Cursor = Cursors.Default
            End Try
        End If
    End Function

    ''' <summary>
    ''' Finishes a load. It resets the shared flags, empties the file list, shows the summary and
    ''' transfer statistics, and then either ends the run (when it was cancelled) or offers to
    ''' format the card and moves to the completion page.
    ''' </summary>
    Private Sub DoneLoading(ByVal sText As String, ByVal Count As Integer)
        LCFinished = True
        dpLoadProcessing = False
        ' The cancel state is captured before the flags are reset, because the decision further
        ' down still needs it.
        Dim bWasCancelled As Boolean = bLoadCancel
        bLoadCancel = False
        Background.BackgroundLoadCard.CancelLoad = False

        ' The list is cleared under the same lock used while it was being filled, so the next run
        ' starts empty.
        SyncLock cfFileList
            cfFileList.Clear()
        End SyncLock

        fMain.SetMainStatus("", "Finished Loading: " & Count.ToString & " images from your card", "")
        dpLog("Finished Loading card with : " & Count.ToString & " images from a card.", "", True)
        lblResults.Text = sText

        Try
            If CardLoadStats.BytesMoved > 0 Then
                ' Bytes per second are divided by 1,024,000 to give the megabyte figure. For
                ' example, 51,200,000 bytes in 10 seconds is 5,120,000 bytes per second, shown as
                ' 5 megabytes per second.
                Dim MBSec As Double = (CardLoadStats.BytesMoved / CardLoadStats.TimeElapsed.TotalSeconds) / 1024000
                lblStats.Text = CardLoadStats.FileCount.ToString & " image files containing: " & _
                Format(CardLoadStats.BytesMoved, "###,###,###,###") & " bytes were transferred. " & _
                Format(CardLoadStats.TimeElapsed.TotalSeconds, "###,###,###.00") & _
                " seconds were used actually copying/moving the files, making your effective transfer speed: " & _
                Format(MBSec, "###,###.##") & " Megabytes per second."
            Else
                lblStats.Text = "Unable to collect statistics."
            End If
        Catch ex As Exception
            dpEx(ex, "Unable to print statistics", False)
        End Try

        ' A cancelled run never offers to format the card and stays on the current wizard page.
        If bWasCancelled Then Exit Sub
        Dim bFormat As Boolean = False
        ' FormatCard's result picks the ending. False shows the filing balloon and the completion
        ' page. True closes the form in express mode, otherwise it also shows the completion page.
        bFormat = cardCode.FormatCard(Me, SystemDrives.SelectedItem.Path, sText)
        If bFormat = False Then
            If Not (FilingDestination Is Nothing) AndAlso FilingDestination <> "" Then
                shellBalloon = New ShellBalloon("LoadCard", "Filed in: " & FilingDestination & " completed successfully.", "Images Successfully Transferred")
                shellBalloon.Show()
            End If
            wizLoadCard.SelectedPage = pgComplete
            Me.BringToFront()
        Else
            If dpSettings_Renamed.bLoadCardExpress = True Then
                Me.Close()
            Else
                wizLoadCard.SelectedPage = pgComplete
                Me.BringToFront()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Called by the worker with progress and running statistics. It copies the statistics into
    ''' CardLoadStats and passes the progress to SetProgress on the form's thread.
    ''' </summary>
    Private Sub LoadCardCallback(ByVal statusMessage As String, ByVal iPercent As Integer, ByVal sStats As DigitalPro.Background.BackgroundLoadCard.LoadingStats)
        ' The static busy flag drops any report that arrives while an earlier call is still inside
        ' this method. Dropping reports is harmless, because each one carries complete running
        ' totals.
        Static bLoadCardBusy As Boolean = False

        ' Once the worker reports that it is no longer loading, the form's processing flag is
        ' cleared here as well.
        If Background.BackgroundLoadCard.LoadingCard = False Then
            dpLoadProcessing = False
        End If

        If bLoadCardBusy Then
        Else
            bLoadCardBusy = True

            Try
                CardLoadStats.BytesMoved = sStats.BytesMoved
                CardLoadStats.FileCount = sStats.FileCount
                CardLoadStats.MoveTime = sStats.MoveTime
                ' TimeElapsed is filled from MoveTime, so DoneLoading's speed figure covers only
                ' time spent copying or moving files.
                CardLoadStats.TimeElapsed = sStats.MoveTime
            Catch ex As Exception
                dpEx(ex, "Failed to update stats", False)
            End Try

            Try
                ' When called off the form's thread, the update is posted with BeginInvoke and
                ' does not block the worker. The busy flag is therefore cleared before SetProgress
                ' actually runs.
                If Me.InvokeRequired() Then
                    Dim d As SetProgressDelegate
                    ' The three arguments follow SetProgress's parameter order: message, percent
                    ' and file count.
                    Dim args(2) As Object
                    Try

                        d = New SetProgressDelegate(AddressOf SetProgress)
                        args(0) = statusMessage
                        args(1) = iPercent
                        args(2) = sStats.FileCount
                        Me.BeginInvoke(d, args)
                    Catch ex As System.Threading.ThreadInterruptedException
                        dpEx(ex, "Okay error woken up thread", False)
                    Catch ex As Exception
                        dpEx(ex, "In Invoke of status bar", False)
                    Finally
                    End Try
                Else
                    SetProgress(statusMessage, iPercent, sStats.FileCount)
                End If
            Catch ex As Exception
                dpEx(ex, "In setting status bar", False)
            Finally
                bLoadCardBusy = False
            End Try
        End If

    End Sub

#End Region

#Region " Setup Routines "

    ''' <summary>
    ''' Writes the window position and the dialog's current choices to the registry. Any failure is
    ''' reported and ignored.
    ''' </summary>
    Private Sub saveState()

        Try
            FormState.SaveWindowPosition(Me)
            SaveSetting(SPLicense.RegName, "Settings", "GetPhotosLeft", Me.Left)
            ' The source path and the backup folder are saved only if they exist at save time, so
            ' a missing card leaves the earlier values in place.
            If System.IO.Directory.Exists(SystemDrives.SelectedItem.Path) Then
                SaveSetting(SPLicense.RegName, "Settings", "GetPhotoDirectory", SystemDrives.SelectedItem.Path)
            End If
            ' The recent shoot is saved only for the two shoot options, from the combo or the
            ' new-name box.
            If Me._optAddToShoot_0.Checked Then
                SaveSetting(SPLicense.RegName, "Settings", "load_card_recent_shoot", ctlShootCombo.Text)
            ElseIf Me._optAddToShoot_1.Checked Then
                SaveSetting(SPLicense.RegName, "Settings", "load_card_recent_shoot", txtNewShootName.Text)
            End If

            SaveSetting(SPLicense.RegName, "Settings", "load_card_filing_folder", lblFilingLocation.Text)
            ' Str puts a leading space before non-negative numbers, so these values are stored as
            ' text such as " 1".
            SaveSetting(SPLicense.RegName, "Settings", "load_card_subfolder", Str(chkSubFolder.CheckState))
            SaveSetting(SPLicense.RegName, "Settings", "load_card_image_rename", Str(chkImageRename.CheckState))

            SaveSetting(SPLicense.RegName, "Settings", "load_card_subfolder_pattern", txtSubFolder.Text)
            SaveSetting(SPLicense.RegName, "Settings", "load_card_image_rename_pattern", txtImageRename.Text)

            ' If none of the three option buttons is checked, as in folder-name mode, the saved
            ' filing option stays at 0.
            Dim iFilingOption As Short
            If _optAddToShoot_0.Checked Then iFilingOption = 0
            If _optAddToShoot_1.Checked Then iFilingOption = 1
            If _optAddToShoot_2.Checked Then iFilingOption = 2
            SaveSetting(SPLicense.RegName, "Settings", "load_card_filing_option", Str(iFilingOption))
            If chkCopyImages.CheckState = CheckState.Checked Then
                SaveSetting(SPLicense.RegName, "Settings", "MoveCopyCard", "Copy")
            Else
                SaveSetting(SPLicense.RegName, "Settings", "MoveCopyCard", "Move")
            End If

            If System.IO.Directory.Exists(lblBackupFolder.Text) Then
                SaveSetting(SPLicense.RegName, "Settings", "image_backup_folder", lblBackupFolder.Text)
            End If
            If chkPhotoInfo.CheckState = CheckState.Checked Then
                SaveSetting(SPLicense.RegName, "Settings", "image_tag_copyright", "1")
            Else
                SaveSetting(SPLicense.RegName, "Settings", "image_tag_copyright", "0")
            End If
            If chkICCProfile.CheckState = CheckState.Checked Then
                SaveSetting(SPLicense.RegName, "Settings", "image_tag_profile", "1")
            Else
                SaveSetting(SPLicense.RegName, "Settings", "image_tag_profile", "0")
            End If
        Catch ex As Exception
            dpEx(ex, "Failure saving load card state", False)
        End Try

    End Sub

    ''' <summary>
    ''' Restores the window position and several saved control values, then picks the source drive.
    ''' A failure anywhere falls back to showing "My Computer".
    ''' </summary>
    Friend Sub init()
        Try
            FormState.LoadWindowPosition(Me, True)

            'Check to see if you have the information needed in the appropriate fields
            GetDefault(chkEXIFInfo, "")
            GetDefault(txtImageCaption, "")

            GetDefault(chkBackupFolder, "")
            GetDefault(chkLoadAdditionalReaders, "")

            btnSelectFolders.Text = TEXT_SELECT_FOLDERS

            ' The drive search runs only when a drive letter is already known or the selected path
            ' no longer exists. Otherwise the current selection is kept.
            If mvar_DriveLetter <> "" OrElse Not System.IO.Directory.Exists(SystemDrives.SelectedItem.Path) Then
                SystemDrives.SetSpecialFolder(ShComboBoxControl.SpecialFolders.sfMyComputer)
                SystemDrives.SelectItem(0)
                Dim drv As Scripting.Drive
                Dim sFirstType1 As String
                Static fso As New Scripting.FileSystemObject
                ' A drive matching the known letter wins at once. With no letter, the first
                ' existing removable drive wins. With a letter that never matches, each existing
                ' removable drive overwrites sFirstType1, so the last one is used. For example,
                ' with letter "F" and removable drives E and F, E is stored first and then F
                ' matches, giving "F:\".
                For Each drv In fso.Drives
                    ' Plain And evaluates both sides, so the drive's first character is read even
                    ' when no letter is set.
                    If mvar_DriveLetter <> "" And LCase(drv.Path(0)) = LCase(mvar_DriveLetter) Then
                        SetPath(drv.Path & "\")
                        Return
                    ElseIf drv.DriveType = Scripting.DriveTypeConst.Removable Then
                        If System.IO.Directory.Exists(drv.Path) Then
                            If mvar_DriveLetter = "" Then
                                SetPath(drv.Path & "\")
                                Return
                            Else
                                sFirstType1 = drv.Path & "\"
                            End If
                        End If
                    End If
                Next drv
                ' A removable drive is chosen here only when no drive matched the known letter. If
                ' there is none at all, the "My Computer" item selected above stays.
                If sFirstType1 <> "" Then SetPath(sFirstType1)
            End If

        Catch ex As Exception
            SystemDrives.SetSpecialFolder(ShComboBoxControl.SpecialFolders.sfMyComputer)
        End Try
    End Sub

#End Region


End Class
End Namespace
