' Runs the load-card wizard, which moves or copies images from a card or selected folders into a
' shoot or filing folder. On load, the form fills its checkboxes, pattern boxes, shoot list and
' filing and backup labels from saved settings, and on close it saves its state again. Next on the
' destination and other-options pages calls VerifyFolders, which checks the source, works out the
' destination and writes the summary text. Next on the transfer page builds image lists under a
' lock on cfFileList and passes them to LoadImages, while SetProgress reports progress and calls
' DoneLoading on the finished code. The bSelectFolders flag, toggled by the folder button, decides
' which source path both verification and transfer take.
Namespace DigitalPro
Partial Friend Class frmLoadCardWiz
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Percent values from 0 to 99 only move the bar. DP_LOADCARD_FINISHED and
    ''' DP_LOADCARD_CANCELLED both fill the bar to 100 and reset the instructions, but only the
    ''' finished code calls DoneLoading with the text and count. Any other value, such as 100 or a
    ''' negative that is neither code, only updates the label.
    ''' </summary>
    Private Sub SetProgress(ByVal sText As String, ByVal iPercent As Integer, ByVal Count As Integer)
        lblProgress.Text = sText
        lblProgress.Visible = True
        If iPercent >= 0 And iPercent < 100 Then
            ctlProgress.EditValue = iPercent
        ElseIf iPercent = DP_LOADCARD_FINISHED OrElse iPercent = DP_LOADCARD_CANCELLED Then
            lblInstructions.Text = "Press Next to begin transferring images."
            ctlProgress.EditValue = 100
            If iPercent = DP_LOADCARD_FINISHED Then
                DoneLoading(sText, Count)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Drives the actual transfer. It ends by cancelling the Next click, so the wizard stays on
    ''' this page with its progress showing instead of moving on. The -1 count is passed with a 0
    ''' percent, so DoneLoading is not reached from this call.
    ''' </summary>
    Private Sub pgTransfer_NextButtonClick1(ByVal sender As Object, ByVal e As ActiproSoftware.Wizard.WizardPageCancelEventArgs) Handles pgTransfer.NextButtonClick
        SetProgress("Starting image transfer...", 0, -1)

        ' Finally, lets actually load the images.
        Dim bSuppressImportCompleteMessage As Boolean = False
        Dim bSuppressAllImportCompleteMessages As Boolean = False
        Dim sThumbsDir As String = Nothing
        Dim parentFolder As SkySoftware.FolderViewControl.FOVTreeNode
        Dim bRet As Boolean

        ' In folder mode the tree is walked with GetFirstNode and GetNextNode until Nothing comes
        ' back. Only checked nodes whose path exists on disk are used. bRet starts True; once any
        ' CreateImageList call returns False, every later folder is skipped.
        If bSelectFolders Then
            bRet = True
            parentFolder = DeviceFolders.GetFirstNode()
            Do While Not parentFolder Is Nothing
                If parentFolder.Checked Then
                    Dim sItemImageFolder As String = parentFolder.Path
                    Dim sItemImageCaption As String

                    If System.IO.Directory.Exists(sItemImageFolder) Then
                        If bRet = True Then
                            ' NOTE: We can no longer cache thumbnails with every image here! This causes a 
                            ' nested cache return call error that's a real bitch to solve and is not necessary
                            ' to happen right now.
                            If optUseFolderNames.Checked = True Then
                                If StrComp(parentFolder.DisplayName, "") <> 0 Then
                                    sItemImageCaption = parentFolder.DisplayName
                                Else
                                    sItemImageCaption = System.IO.Path.GetFileNameWithoutExtension(sItemImageFolder)
                                End If
                                sItemImageCaption = System.IO.Path.GetFileNameWithoutExtension(sItemImageFolder)
                                SyncLock cfFileList
                                    bRet = CreateImageList(cfFileList, sThumbsDir, bSuppressImportCompleteMessage, True, sItemImageFolder, sItemImageCaption, False)
                                    If bRet Then
                                        If Not LoadImages(cfFileList, sThumbsDir, bSuppressImportCompleteMessage) Then
                                            dpLog("Failed to Load Images to: " & sThumbsDir, "", True)
                                        End If
                                    End If
                                End SyncLock
                            Else
                                SyncLock cfFileList
                                    bRet = CreateImageList(cfFileList, sThumbsDir, bSuppressImportCompleteMessage, True, sItemImageFolder, Nothing, False)
                                End SyncLock
                            End If
                        End If
                    End If
                End If
                parentFolder = DeviceFolders.GetNextNode()
            Loop
            ' This runs only if the last CreateImageList succeeded and the list holds at least one
            ' entry.
            If bRet AndAlso cfFileList.Count > 0 Then
                If Not LoadImages(cfFileList, sThumbsDir, bSuppressImportCompleteMessage) Then
                    dpLog("Failed to Load Images to: " & sThumbsDir, "", True)
                End If
            End If
        Else
            ' Card mode always processes at least one drive letter. Each pass removes the letter
            ' it used through RemoveDriveLetter. The loop repeats only while "load additional
            ' readers" is checked and letters remain. bAdditionalReader is False on the first pass
            ' and True on every later one.
            Dim m_DriveLetter As String = Nothing
            Dim bAdditionalReader As Boolean = False
            Dim bImagesLoaded As Boolean
            Do
                m_DriveLetter = DriveLetterFirst()
                SyncLock cfFileList
                    bImagesLoaded = CreateImageList(cfFileList, sThumbsDir, bSuppressImportCompleteMessage, True, m_DriveLetter, Nothing, bAdditionalReader)
                End SyncLock
                If bImagesLoaded AndAlso cfFileList.Count > 0 Then
                    If Not LoadImages(cfFileList, sThumbsDir, bSuppressImportCompleteMessage) Then
                        dpLog("Failed to Load Images to: " & sThumbsDir, "", True)
                    End If
                End If
                RemoveDriveLetter(m_DriveLetter)
                bAdditionalReader = True
            Loop While chkLoadAdditionalReaders.Checked = True AndAlso DriveLetterListCount() > 0
        End If
        ' The Next button is re-enabled, and the navigation is cancelled so the wizard does not
        ' advance past the transfer page.
        Me.pgTransfer.NextButtonEnabled = ActiproSoftware.Wizard.WizardButtonEnabledDefault.True
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' All saved options are read with GetSetting under SPLicense.RegName. MoveCopyCard must be
    ''' exactly "Copy" to tick the copy box; any other stored value leaves the box as designed.
    ''' </summary>
    Private Sub frmLoadCardWiz_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        bBackgroundDisplay = False
        Me.Visible = True
        Me.ctlShootCombo.Items.Clear()
        sGetPhotoDirectory = GetSetting(SPLicense.RegName, "Settings", "GetPhotoDirectory", "")
        sGetPhotoDirectoryOnly = GetSetting(SPLicense.RegName, "Settings", "GetPhotoDirectoryOnly", "False")
        sMoveCopyCard = GetSetting(SPLicense.RegName, "Settings", "MoveCopyCard", "Move")
        If StrComp(sMoveCopyCard, "Copy") = 0 Then
            chkCopyImages.CheckState = CheckState.Checked
        End If

        ' From here on, any runtime error jumps to FINISH. That handler stores a placeholder in
        ' sGetPhotoDirectory, and Resume Next continues with the statement after the one that
        ' failed, so the rest of the form still loads. Errors in the lines above this are not
        ' caught here.
        On Error GoTo FINISH

        If System.IO.Directory.Exists(sGetPhotoDirectory) Then
            SetPath(sGetPhotoDirectory)
        End If

        ' Set filing location (Not on Dialog anymore, but set once in settings for now.)
        Dim sFilingLocation As String
        ' An empty filing-location setting falls back to fileCode.getDirTree.
        sFilingLocation = GetSetting(SPLicense.RegName, "Settings", "load_card_filing_folder", "")
        If StrComp(sFilingLocation, "") = 0 Then
            sFilingLocation = fileCode.getDirTree
        End If
        ' Create subfolder per shoot, plus pattern
        Dim bSubFolder As Double
        ' Val of a missing or empty setting is 0, which leaves the box unchecked. Any other number
        ' checks it, so both "1" and "-1" give Checked.
        bSubFolder = Val(GetSetting(SPLicense.RegName, "Settings", "load_card_subfolder", ""))
        If bSubFolder = 0 Then
            chkSubFolder.CheckState = CheckState.Unchecked
        Else
            chkSubFolder.CheckState = CheckState.Checked
        End If
        ' Rename Image Files
        Dim bImageRename As Double
        bImageRename = Val(GetSetting(SPLicense.RegName, "Settings", "load_card_image_rename", ""))
        If bImageRename = 0 Then
            chkImageRename.CheckState = CheckState.Unchecked
        Else
            chkImageRename.CheckState = CheckState.Checked
        End If
        ' Set Patterns for sub-folders and/or renaming
        Me.txtSubFolder.Text = GetSetting(SPLicense.RegName, "Settings", "load_card_subfolder_pattern", "%Y-%M-%D")
        Me.txtImageRename.Text = GetSetting(SPLicense.RegName, "Settings", "load_card_image_rename_pattern", "%Y-%M-%D-%H-%N-%S-%s")
        If System.IO.Directory.Exists(sFilingLocation) Then
            Me.lblFilingLocation.Text = sFilingLocation
        Else
            Me.lblFilingLocation.Text = "(invalid location, please select one)"
        End If
        Dim bMakeBackupFolder As String
        ' Unlike the sub-folder flag, the backup flag needs a value above zero. A stored "-1"
        ' would check the sub-folder box but uncheck this one.
        bMakeBackupFolder = GetSetting(SPLicense.RegName, "Settings", "image_load_backup", "0")
        If Val(bMakeBackupFolder) > 0 Then
            chkBackupFolder.CheckState = CheckState.Checked
        Else
            chkBackupFolder.CheckState = CheckState.Unchecked
        End If
        ' The same variable now holds the backup path, and three cases follow. A set path that
        ' exists is shown as is. A set path that is missing raises a warning, is reset to the
        ' Archives folder under sWorkingDir, is created if needed and is saved back. An unset path
        ' also gets the default and is created, but is not saved here.
        bMakeBackupFolder = GetSetting(SPLicense.RegName, "Settings", "image_backup_folder", "")
        If StrComp(bMakeBackupFolder, "") <> 0 Then
            If System.IO.Directory.Exists(bMakeBackupFolder) Then
                Me.lblBackupFolder.Text = bMakeBackupFolder
            Else
                DevExpress.XtraEditors.XtraMessageBox.Show("Backup folder location: " & bMakeBackupFolder & " does not exist. Resetting to default: " & System.IO.Path.Combine(dpSettings_Renamed.sWorkingDir, "Archives"))
                Me.lblBackupFolder.Text = System.IO.Path.Combine(dpSettings_Renamed.sWorkingDir, "Archives")
                If System.IO.Directory.Exists(Me.lblBackupFolder.Text) Then
                Else
                    dpMkDir(Me.lblBackupFolder.Text)
                End If
                SaveSetting(SPLicense.RegName, "Settings", "image_backup_folder", Me.lblBackupFolder.Text)
            End If
        Else
            DevExpress.XtraEditors.XtraMessageBox.Show("No backup folder location set. Setting to the default: " & System.IO.Path.Combine(dpSettings_Renamed.sWorkingDir, "Archives"))
            Me.lblBackupFolder.Text = System.IO.Path.Combine(dpSettings_Renamed.sWorkingDir, "Archives")
            If System.IO.Directory.Exists(Me.lblBackupFolder.Text) Then
            Else
                dpMkDir(Me.lblBackupFolder.Text)
            End If
        End If
        Dim strNoCopyright As String
        ' Set Copyright & Credit based on what is set.
        strNoCopyright = GetSetting(SPLicense.RegName, "Settings", "image_tag_copyright", "0")
        If Val(strNoCopyright) > 0 Then
            Me.chkPhotoInfo.CheckState = CheckState.Checked
        Else
            Me.chkPhotoInfo.CheckState = CheckState.Unchecked
        End If

        Credit = GetSetting(SPLicense.RegName, "Options", "iptc_credit", "Photo by " & SPLicense.UserName)
        Copyright = GetSetting(SPLicense.RegName, "Options", "copyright", "Copyright " & SPLicense.UserName)

        txtCopyrightCredit.Text = Copyright & ", " & Credit
        txtCopyrightCredit.ToolTip = "Your Copyright & Credit are set in Tools->Options as: " & Copyright & ", " & Credit

        ' Load Info
        ' Default Shoot Name
        Me.txtNewShootName.Text = Format(Today, "MMddyy")
        ' for now: set to last shoot name..
        Dim gp As DevExpress.XtraNavBar.NavBarGroup = fMain.cProjects.Groups(fMain.DP_GROUP_SHOOTS)
        ' sLastShoot is compared exactly against each shoot caption to find the entry to
        ' preselect.
        Dim sLastShoot As String
        sLastShoot = GetSetting(SPLicense.RegName, "Settings", "load_card_recent_shoot", "")
        Dim iIndex As Integer = -1
        Dim iCounter As Integer = 0
        ' The combo is filled with the captions of the shoots group, in order, so combo indexes
        ' match gp.ItemLinks indexes; VerifyFolders relies on this. If a caption equals the
        ' current default name, "-1" is appended. Because later items are compared with the new
        ' text, an existing "X" followed by "X-1" turns the default "X" into "X-1-1".
        For Each itm As DevExpress.XtraNavBar.NavBarItemLink In gp.ItemLinks
            Dim idx As Integer = Me.ctlShootCombo.Items.Add(itm.Item.Caption)
            If StrComp(itm.Item.Caption, sLastShoot) = 0 Then
                iIndex = idx
            End If
            iCounter = iCounter + 1
            If StrComp(itm.Item.Caption, Me.txtNewShootName.Text) = 0 Then
                Me.txtNewShootName.Text = Me.txtNewShootName.Text & "-1"
            End If
        Next itm
        ' Setting the new-name text above fires TextChanged, which selects option 1, and setting
        ' SelectedIndex fires SelectedIndexChanged, which selects option 0. The explicit Checked
        ' assignments that follow run later, so they decide the final option.
        If iIndex >= 0 Then
            Me._optAddToShoot_0.Checked = True
            Me.ctlShootCombo.SelectedIndex = iIndex
        End If
        ' If the last shoot is not found, a non-empty list selects its last item. An empty list
        ' switches to the new-shoot option and focuses the name box.
        If (Me.ctlShootCombo.Items.Count > 0 AndAlso iIndex = -1) Then
            Me.ctlShootCombo.SelectedIndex = Me.ctlShootCombo.Items.Count - 1
            Me._optAddToShoot_0.Checked = True
        ElseIf Me.ctlShootCombo.Items.Count = 0 Then
            Me._optAddToShoot_1.Checked = True
            Me.txtNewShootName.Focus()
        End If

        ' Set the last used filing option
        Dim iFilingOption As Integer
        ' The saved filing option is applied only when the last shoot was not found, and it can
        ' override the option 0 just set. Stored values 0, 1 and 2 map to the three options; any
        ' other value falls back to the new-shoot option.
        iFilingOption = Val(GetSetting(SPLicense.RegName, "Settings", "load_card_filing_option", "0"))
        If iIndex = -1 Then
            Select Case iFilingOption
                Case 0
                    Me._optAddToShoot_0.Checked = True
                Case 1
                    Me._optAddToShoot_1.Checked = True
                Case 2
                    Me._optAddToShoot_2.Checked = True
                Case Else 'Default
                    Me._optAddToShoot_1.Checked = True
            End Select
        End If

        ' ICC-profile and photo-info tagging are enabled only in the Pro edition, and the frame
        ' caption changes to match.
        If SPLicense.IsPro Then
            chkICCProfile.Enabled = True
            Dim strICC As String
            strICC = GetSetting(SPLicense.RegName, "Settings", "image_tag_profile", "0")
            If Val(strICC) > 0 Then
                chkICCProfile.CheckState = CheckState.Checked
            Else
                chkICCProfile.CheckState = CheckState.Unchecked
            End If
            chkPhotoInfo.Enabled = True
            frmTag.Text = "Automatically Caption / Tag images."
        Else
            chkICCProfile.Enabled = False
            chkPhotoInfo.Enabled = False
            frmTag.Text = "Automatically tagging images is only supported in the Pro Edition."
        End If
        ' When a drive letter was already supplied and express loading is on, the wizard jumps
        ' straight to the destination page.
        If StrComp(mvar_DriveLetter, "") <> 0 Then
            If dpSettings_Renamed.bLoadCardExpress Then
                wizLoadCard.SelectedPage = pgGetDestination
            End If
        End If

        ' Exit Sub keeps normal flow from falling into the error handler below.
        Exit Sub
FINISH:
        sGetPhotoDirectory = "(invalid location, please specify one)"
        Resume Next

    End Sub
    ''' <summary>
    ''' The path is passed on to the drive selector, and the caller does not use the result.
    ''' </summary>
    Private Function SetPath(ByVal path As String) As Boolean

        SystemDrives.SetPath(path)
    End Function

    ''' <summary>
    ''' saveState runs first. Then four controls record their values as defaults, and finally the
    ''' window position is stored.
    ''' </summary>
    Private Sub frmLoadCardWiz_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        saveState()
        ' record default settings:
        SetDefault(Me.chkEXIFInfo)
        SetDefault(Me.txtImageCaption)
        SetDefault(Me.chkBackupFolder)
        SetDefault(Me.chkLoadAdditionalReaders)
        FormState.SaveWindowPosition(Me)
    End Sub

    ''' <summary>
    ''' The current caption structure is kept in gOldEstruct before the dialog opens. The dialog
    ''' gets the card path, ourAM and the current structure.
    ''' </summary>
    Private Sub btnCustomCaption_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCustomCaption.Click
        Dim frmCaption As New frmLoadCaption
        Dim fRet As DialogResult

        gOldEstruct = customCaptionStruct

        Try
            frmCaption.CardPath = GetPath()
            frmCaption.AM = ourAM
            frmCaption.InitCaptionStruct = customCaptionStruct
            fRet = frmCaption.ShowDialog()
        Catch ex As Exception
            dpEx(ex, "Error in Load Caption Dialog", False)
            bCustomCaption = False
        End Try

        ' This check runs whatever the dialog returned, and also after an exception. So a
        ' non-Nothing structure sets bCustomCaption to True and checks photo info. The caption box
        ' is overwritten only when the IPTC caption is not empty.
        If Not customCaptionStruct Is Nothing Then
            bCustomCaption = True
            chkPhotoInfo.CheckState = CheckState.Checked
            If Not customCaptionStruct Is Nothing Then
                If Not StrComp(customCaptionStruct.IPTC.Caption, "") = 0 Then
                    txtImageCaption.Text = customCaptionStruct.IPTC.Caption
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The browser starts at the current filing location when that folder exists. The
    ''' filing-location option is selected after the dialog closes, even when it was cancelled.
    ''' </summary>
    Private Sub btnFilingLocation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFilingLocation.Click
        Dim fD As New FolderBrowserDialog

        Try
            With fD
                .RootFolder = Environment.SpecialFolder.Desktop
                If System.IO.Directory.Exists(Me.lblFilingLocation.Text) Then
                    .SelectedPath = Me.lblFilingLocation.Text
                End If
                .Description = "Select the folder where you want your images loaded."
                Dim dr As DialogResult
                dr = .ShowDialog(Me)
                If dr = Windows.Forms.DialogResult.OK Then
                    Me.lblFilingLocation.Text = .SelectedPath
                End If
            End With
            Me._optAddToShoot_2.Checked = True
        Catch ex As Exception
            dpEx(ex, "Error setting filing location", False)
        End Try
    End Sub


    ''' <summary>
    ''' The browser starts at the filing location when it exists. A choice that exactly matches the
    ''' working, shoot or submission directory is refused with a warning and leaves the backup label
    ''' unchanged.
    ''' </summary>
    Private Sub btnBackupFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBackupFolder.Click
        Dim fD As FolderBrowserDialog
        Try
            fD = New FolderBrowserDialog
            With fD
                .RootFolder = Environment.SpecialFolder.Desktop
                If System.IO.Directory.Exists(Me.lblFilingLocation.Text) Then
                    .SelectedPath = Me.lblFilingLocation.Text
                End If
                .Description = "Select the folder where you want a backup copy of your images placed."
                If .ShowDialog(Me) = DialogResult.OK Then
                    If StrComp(.SelectedPath, dpSettings_Renamed.sWorkingDir) = 0 _
                        OrElse StrComp(.SelectedPath, dpSettings_Renamed.sShootDir) = 0 _
                        OrElse StrComp(.SelectedPath, dpSettings_Renamed.sSubmissionDir) = 0 Then
                        MsgBox("Please do not select one of your existing working directories for your temporary backups. Please select a different folder.", MsgBoxStyle.Exclamation)
                    Else
                        Me.lblBackupFolder.Text = .SelectedPath
                    End If
                End If
            End With
        Catch ex As Exception
            dpEx(ex, "Failed to set backup location.", True)
        End Try
    End Sub

    ''' <summary>
    ''' A sub-folder is only used with a filing location, so checking the box selects that option.
    ''' Unchecking it changes nothing.
    ''' </summary>
    Private Sub chkSubFolder_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSubFolder.CheckedChanged
        If Me.chkSubFolder.Checked Then
            Me._optAddToShoot_2.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' One handler opens the same help topic from all five wizard pages.
    ''' </summary>
    Private Sub pgCaption_HelpButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles pgCardLocation.HelpButtonClick, pgGetDestination.HelpButtonClick, pgOtherOptions.HelpButtonClick, pgCaption.HelpButtonClick, pgTransfer.HelpButtonClick
        dpUtil.dpHelp.ShowTopic(Me, "Loading Images")
    End Sub

    ''' <summary>
    ''' Both pattern help buttons share the same help.
    ''' </summary>
    Private Sub btnPatternHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPatternHelp.Click, btnPatternHelpImage.Click
        filePatternHelp()
    End Sub

    ''' <summary>
    ''' Clicking the name box means the user wants a new shoot.
    ''' </summary>
    Private Sub txtNewShootName_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNewShootName.Click
        Me._optAddToShoot_1.Checked = True
    End Sub

    ''' <summary>
    ''' Clicking the shoot list means the user wants an existing shoot.
    ''' </summary>
    Private Sub ctlShootCombo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctlShootCombo.Click
        Me._optAddToShoot_0.Checked = True
    End Sub

    ''' <summary>
    ''' Failed verification cancels the move to the next page.
    ''' </summary>
    Private Sub pgOtherOptions_NextButtonClick(ByVal sender As Object, ByVal e As ActiproSoftware.Wizard.WizardPageCancelEventArgs) Handles pgOtherOptions.NextButtonClick
        If Not VerifyFolders() Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Works in three stages. First it checks the source location and lists the found cards. Then
    ''' it resolves sShootName from the chosen filing option, creating folders where needed. Last it
    ''' counts the source files and builds the action text. Returning False keeps the wizard on its
    ''' current page.
    ''' </summary>
    Private Function VerifyFolders() As Boolean
        Dim hashList As New SortedList
        Dim di As System.IO.DirectoryInfo
        Dim gp As DevExpress.XtraNavBar.NavBarGroup
        Dim bCopy As Boolean
        Dim sPath As String = Nothing
        Dim m_File As DevExpress.XtraNavBar.NavBarItem = Nothing
        Dim fC As dpFolder = Nothing
        Dim sShootName As String = Nothing
        Dim sActionText As String
        Dim sDriveLetter As String

        Try
            Me.Cursor = Cursors.WaitCursor
            sPath = SystemDrives.SelectedItem.Path
            ' A missing source path is allowed when the selection is the readers entry or the My
            ' Computer entry. Anything else shows a message, clears the processing and cancel
            ' flags, and fails.
            If StrComp(SystemDrives.SelectedItem.Text, READERS_TEXT) <> 0 Then
                If Not System.IO.Directory.Exists(sPath) Then
                    If Not StrComp(SystemDrives.SelectedItem.Text, MY_COMPUTER_TEXT) = 0 Then
                        DevExpress.XtraEditors.XtraMessageBox.Show("The digital film location you have selected, " & sPath & " does not exist. Please re-specify and try again.", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        DP.dpLoadProcessing = False
                        bLoadCancel = False
                        Return False
                    End If
                End If
            End If

            ' Each known drive letter is listed in an indeterminate check state. Errors in this
            ' stage are reported, and the method then goes on to the destination checks instead of
            ' returning.
            Me.chkFoundCards.Items.Clear()
            For Each sDriveLetter In mvar_DriveLetterList
                Me.chkFoundCards.Items.Add(New DevExpress.XtraEditors.Controls.CheckedListBoxItem(sDriveLetter), System.Windows.Forms.CheckState.Indeterminate, False)
            Next
        Catch ex As Exception
            dpEx(ex, "Failure checking digital film location.", True)
        Finally
            Me.Cursor = Cursors.Default
        End Try

        ' For an existing shoot, the item at the combo index is read from the shoots group. Its
        ' Tag is the key into fMain.folderCache, whose sPathName becomes the destination.
        If _optAddToShoot_0.Checked AndAlso ctlShootCombo.SelectedIndex >= 0 Then
            Try
                gp = fMain.cProjects.Groups(fMain.DP_GROUP_SHOOTS)
            Catch ex As Exception
                dpEx(ex, "You have deleted your Shoots folder. Please re-start or re-install " & SPLicense.AppName & ".", True)
                Return False
            End Try
            Try
                m_File = gp.ItemLinks(ctlShootCombo.SelectedIndex).Item
            Catch ex As Exception
                DevExpress.XtraEditors.XtraMessageBox.Show("Please enter a valid Shoot for your files.", SPLicense.AppName & " Dialog", MessageBoxButtons.OK)
                dpEx(ex, "No Shoot specified.", False)
            End Try
            fC = fMain.folderCache(m_File.Tag)
            sShootName = fC.sPathName
        ElseIf _optAddToShoot_1.Checked Then
            ' A new shoot is described by name only, as "Shoot " plus the text. No folder is
            ' created here.
            sShootName = "Shoot " & txtNewShootName.Text
        ElseIf _optAddToShoot_2.Checked Then

            ' If the filing folder is missing, the user can create it now; answering No fails the
            ' check.
            If Not System.IO.Directory.Exists(lblFilingLocation.Text) Then
                Dim iRet As Integer
                iRet = DevExpress.XtraEditors.XtraMessageBox.Show("The filing folder you have selected does not exist. Do you want to create it?", SPLicense.AppName & " Dialog", MessageBoxButtons.YesNo)
                If iRet = DialogResult.Yes Then
                    System.IO.Directory.CreateDirectory(lblFilingLocation.Text)
                Else
                    Return False
                End If
            End If
            sShootName = lblFilingLocation.Text
            If chkSubFolder.CheckState = CheckState.Checked Then
                If StrComp(txtSubFolder.Text, "") <> 0 Then
                    Dim sSubFolder As String = txtSubFolder.Text
                    Dim sPattern As String
                    Dim DBI As imageDB.ImageMetaData = Nothing
                    ' The sub-folder pattern is expanded by fileNamePattern with Nothing image
                    ' metadata. The result is treated as a relative folder under the filing
                    ' location, created if missing, and becomes the destination.
                    sPattern = fileNamePattern(sSubFolder, DBI, "")

                    If Not System.IO.Directory.Exists(System.IO.Path.Combine(sShootName, sPattern)) Then
                        System.IO.Directory.CreateDirectory(System.IO.Path.Combine(sShootName, sPattern))
                    End If
                    sShootName = System.IO.Path.Combine(sShootName, sPattern)
                Else
                    DevExpress.XtraEditors.XtraMessageBox.Show("Please specify a sub-folder pattern for " & SPLicense.AppName & " to use, or de-select sub-folder creation.", SPLicense.AppName & " Dialog", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return False
                End If
            End If        ' End if subfolder stuff

        ElseIf Not optUseFolderNames.Checked Then
            DevExpress.XtraEditors.XtraMessageBox.Show("No filing option selected. Please select and re-try", SPLicense.AppName & " Dialog", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If

        Try
            ' hashList is local, and it is cleared and filled under its own lock.
            SyncLock hashList
                hashList.Clear()
            End SyncLock
            ' Counting is skipped in folder mode, or when the source path is Nothing or missing,
            ' so the count shown stays 0.
            If bSelectFolders Then GoTo ContinueProcess
            If sPath Is Nothing Then GoTo ContinueProcess
            If System.IO.Directory.Exists(sPath) Then
            Else
                GoTo ContinueProcess
            End If


            di = New System.IO.DirectoryInfo(sPath)
            SyncLock hashList
                fileCode.AddFiles(hashList, di, True)
            End SyncLock
ContinueProcess:
            If Me.chkCopyImages.CheckState = CheckState.Checked Then
                bCopy = True
            Else
                bCopy = False
            End If
            sActionText = ""
            If bSelectFolders Then
                sActionText = "Will transfer files from selected folders to: " & sShootName
            Else
                If Not bCopy Then
                    ' Str gives a leading space for non-negative numbers, so Str(12) is " 12".
                    ' That space separates the count from "Move" or "Copy".
                    sActionText = "Move " & Str(hashList.Count) & " images from: " & sPath & " to: " & sShootName
                Else
                    sActionText = "Copy " & Str(hashList.Count) & " images from: " & sPath & " to: " & sShootName
                End If
            End If
            Me.lblLoadAction.Text = sActionText & ". This will take place in the background, so you can switch to the main " & SPLicense.AppName & " window and continue to work while your images are loaded."

            Return True
        Catch ex As Exception
            dpEx(ex, "Reading digital film card", True)
            Return False
        Finally
            ' The cursor is restored whether the method returns or fails.
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try

    End Function

    ''' <summary>
    ''' Typing a name selects the new-shoot option.
    ''' </summary>
    Private Sub txtNewShootName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNewShootName.TextChanged
        Me._optAddToShoot_1.Checked = True
    End Sub

    ''' <summary>
    ''' In express mode, normal navigation is always cancelled and the wizard jumps straight to the
    ''' transfer page. This happens whether or not VerifyFolders succeeded.
    ''' </summary>
    Private Sub pgGetDestination_NextButtonClick(ByVal sender As Object, ByVal e As ActiproSoftware.Wizard.WizardPageCancelEventArgs) Handles pgGetDestination.NextButtonClick
        If Not VerifyFolders() Then
            e.Cancel = True
        End If
        If dpSettings_Renamed.bLoadCardExpress Then
            e.Cancel = True
            e.Page.Wizard.SelectedPage = pgTransfer
        End If
    End Sub

    ''' <summary>
    ''' Choosing an entry selects the existing-shoot option.
    ''' </summary>
    Private Sub ctlShootCombo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctlShootCombo.SelectedIndexChanged
        Me._optAddToShoot_0.Checked = True
    End Sub

    ''' <summary>
    ''' Toggles between loading the whole card and loading chosen folders. The button text flips
    ''' between TEXT_ENTIRE_CARD and TEXT_SELECT_FOLDERS, and the folder-names option is shown only
    ''' in folder mode.
    ''' </summary>
    Private Sub btnSelectFolders_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelectFolders.Click

        If bSelectFolders = False Then
            SetDeviceFolders(True)
            bSelectFolders = True
            DeviceFolders.Visible = True
            DeviceFolders.RootFolder = SystemDrives.SelectedItem.Path
            btnSelectFolders.Text = TEXT_ENTIRE_CARD
            optUseFolderNames.Visible = True
        Else
            SetDeviceFolders(False)
            bSelectFolders = False
            DeviceFolders.Visible = False
            btnSelectFolders.Text = TEXT_SELECT_FOLDERS
            If optUseFolderNames.Checked = True Then
                optUseFolderNames.Checked = False
                _optAddToShoot_1.Checked = True
            End If
            optUseFolderNames.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' With an empty or Nothing drive path, the tree is rooted at My Computer; otherwise it is
    ''' rooted at the drive path. Turning folder mode off also clears the hidden folder-names option
    ''' and falls back to the new-shoot option, so that a filing option stays selected.
    ''' </summary>
    Private Sub SetDeviceFolders(ByVal Visibility As Boolean)
        If Visibility Then
            bSelectFolders = True
            Me.DeviceFolders.Visible = True
            If SystemDrives.SelectedItem.Path Is Nothing OrElse StrComp(SystemDrives.SelectedItem.Path, "") = 0 Then
                DeviceFolders.SetSpecialFolderAsRoot(SkySoftware.FolderViewControl.SpecialFolders.MyComputer)
            Else
                DeviceFolders.RootFolder = SystemDrives.SelectedItem.Path
            End If
            btnSelectFolders.Text = TEXT_ENTIRE_CARD
            optUseFolderNames.Visible = True
        Else
            bSelectFolders = False
            Me.DeviceFolders.Visible = False
            btnSelectFolders.Text = TEXT_SELECT_FOLDERS
            If optUseFolderNames.Checked = True Then
                optUseFolderNames.Checked = False
                _optAddToShoot_1.Checked = True
            End If
            optUseFolderNames.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' In folder mode, the tree follows the new drive only when its path exists. Errors are
    ''' reported without closing the form.
    ''' </summary>
    Private Sub SystemDrives_SelectionChanged(ByVal Sender As Object, ByVal e As System.EventArgs) Handles SystemDrives.SelectionChanged
        Try
            If bSelectFolders Then
                If System.IO.Directory.Exists(SystemDrives.SelectedItem.Path) Then
                    DeviceFolders.RootFolder = SystemDrives.SelectedItem.Path
                End If
            End If
        Catch ex As Exception
            dpEx(ex, "Unable to set tree in load card dialog", False)
        End Try
    End Sub
    ''' <summary>
    ''' Any shell balloon is told the work is done before the form closes. Closing runs the Closing
    ''' handler, which saves the settings.
    ''' </summary>
    Private Sub wizLoadCard_FinishButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles wizLoadCard.FinishButtonClick
        If Not shellBalloon Is Nothing Then
            shellBalloon.Done()

        End If
        Me.Close()
    End Sub

End Class
End Namespace
