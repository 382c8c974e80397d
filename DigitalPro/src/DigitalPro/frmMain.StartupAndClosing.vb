' Runs the main window's startup and shutdown. InitBar restores the saved window layout, pulls
' stray dock panels back onto a single screen, and fills the project navigation bar with items for
' valid folders under the shoots, submissions, archive and (if licensed) offline directories. It
' then reads registry preferences, sets the light table mode, and starts the loupe and custom
' browsing. InitBar and InitWindowMenu share the IsInitializing flag, and only the caller that
' sets it clears it. The Closing handler blocks exit while a background card load runs, saves
' light table and default layout state, and stops background work. initPriorities and
' initCategories bind database collections to the priority button captions and the category and
' keyword trees.
Namespace DigitalPro
Partial Friend Class frmMain
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Handles only S and C, and only while the light table image list has focus, so typing those
    ''' letters in other controls is not intercepted.
    ''' </summary>
    Private Sub frmMain_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim KeyCode As Keys = eventArgs.KeyCode

        If cLightTable.ImgList.Focused Then
            Select Case KeyCode
                Case Keys.S
                    ' S passes 5 and C passes 0 to TagSelected with an empty string; both mark the
                    ' key handled so it goes no further, and any other key is left alone.
                    Call pubImages.TagSelected(5, "")
                    eventArgs.Handled = True
                Case Keys.C
                    Call pubImages.TagSelected(0, "")
                    eventArgs.Handled = True
                Case Else
            End Select

        Else
            ' Leaves keys that arrive while another control has focus unhandled, so they keep
            ' their normal behaviour.
            eventArgs.Handled = False
        End If

    End Sub

    ''' <summary>
    ''' Pulls dock panels lying past the primary screen's right edge, or below its height, back to a
    ''' fixed offset from its top-left corner.
    ''' </summary>
    Friend Sub InitWindowMenu()

        ' Records whether this call set the shared IsInitializing flag, so only that call clears
        ' it at the end. When InitBar calls this, the flag is already true and stays set until
        ' InitBar's own Finally clears it.
        Dim IsInitializingDB As Boolean = False

        If Not IsInitializing Then
            IsInitializingDB = True
            IsInitializing = True
        End If
        ' Positions are checked only on a single-monitor setup; with several screens, panels may
        ' legitimately sit beyond the primary screen and are left where they are.
        If Screen.AllScreens.Length <= 1 Then
            'check to see if the file cabinet is off the screen
            If dockFileCabinet.Left > Screen.PrimaryScreen.Bounds.Right Then
                'image browser form is not on this screen: reset
                DevExpress.XtraEditors.XtraMessageBox.Show("File cabinet was placed off current screen. Resetting")
                ' The file cabinet is checked only horizontally, gets a 400 pixel offset and a
                ' message; the other panels are reset silently to a 100 pixel offset.
                dockFileCabinet.Left = Screen.PrimaryScreen.Bounds.Left + 400
            End If
            If dockProjects.Left > Screen.PrimaryScreen.Bounds.Right Then
                dockProjects.Left = Screen.PrimaryScreen.Bounds.Left + 100
            End If
            ' Top is compared with the screen height rather than its bottom edge. On a 1080-high
            ' screen at top 0, a panel at Top 1200 moves to 100.
            If dockProjects.Top > Screen.PrimaryScreen.Bounds.Height Then
                dockProjects.Top = Screen.PrimaryScreen.Bounds.Top + 100
            End If

            If dockImagePreview.Left > Screen.PrimaryScreen.Bounds.Right Then
                dockImagePreview.Left = Screen.PrimaryScreen.Bounds.Left + 100
            End If
            If dockImagePreview.Top > Screen.PrimaryScreen.Bounds.Height Then
                dockImagePreview.Top = Screen.PrimaryScreen.Bounds.Top + 100
            End If
            If dockSBS.Left > Screen.PrimaryScreen.Bounds.Right Then
                dockSBS.Left = Screen.PrimaryScreen.Bounds.Left + 100
            End If
            If dockSBS.Top > Screen.PrimaryScreen.Bounds.Height Then
                dockSBS.Top = Screen.PrimaryScreen.Bounds.Top + 100
            End If
            If dockImageInfo.Left > Screen.PrimaryScreen.Bounds.Right Then
                dockImageInfo.Left = Screen.PrimaryScreen.Bounds.Left + 100
            End If
            If dockImageInfo.Top > Screen.PrimaryScreen.Bounds.Height Then
                dockImageInfo.Top = Screen.PrimaryScreen.Bounds.Top + 100
            End If
        End If

        If IsInitializingDB Then
            IsInitializing = False
        End If
    End Sub
    ''' <summary>
    ''' Builds the main window at startup: layout restore, navigation groups, registry preferences,
    ''' light table mode, loupe and browsing defaults. Each stage has its own Try, so a failure is
    ''' logged and later stages still run.
    ''' </summary>
    Private Sub InitBar()

        Dim dbdir As System.IO.DirectoryInfo

        Dim folder As dpFolder

        Try
            ' The flag stays true through restore, reset and InitWindowMenu, so InitWindowMenu
            ' does not clear it early; Finally clears it even if restoring fails.
            IsInitializing = True

            DP.dpLog("Before RestoreWindow in FrmMain", "", True)
            ' Order matters: the saved layout is restored and reset first, and the off-screen
            ' check then corrects whatever positions that produced.
            restoreWindow()
            DP.dpLog("After RestoreWindow in FrmMain", "", True)
            DP.dpLog("Before Window Reset", "", False)
            doWindowReset("User")
            DP.dpLog("After Window Reset", "", False)
            InitWindowMenu()
        Catch ex As Exception
            DP.dpEx(ex, "Failed to restore main window", False)
        Finally
            IsInitializing = False
        End Try


        Try
            Dim g As DevExpress.XtraNavBar.NavBarGroup = New DevExpress.XtraNavBar.NavBarGroup
            Dim i As DevExpress.XtraNavBar.NavBarItem
            Dim i2 As Integer
            Dim Caption As String
            Dim retVal As DialogResult

            ' The new group created above is replaced at once by the existing shoots group; each
            ' later section swaps g for its own group the same way.
            g = cProjects.Groups.Item(DP_GROUP_SHOOTS)

            DP.CreateDefaultShootFolder()

            dbdir = New System.IO.DirectoryInfo(DP.dpSettings_Renamed.sShootDir)
            ' The preview directory is created when missing; the empty Then branch means nothing
            ' happens when it already exists.
            If IO.Directory.Exists(DP.dpSettings_Renamed.sPreviewDir) Then
            Else
                IO.Directory.CreateDirectory(DP.dpSettings_Renamed.sPreviewDir)
            End If

            Dim dbdirCollection As IO.DirectoryInfo() = dbdir.GetDirectories()

            DP.dpLog("Before creating folders for shoots", "", True)

            Try
                ' Suspends navigation bar updates while many items are added. The matching
                ' EndUpdate is in the outer Finally, so it runs even if a later section throws.
                cProjects.BeginUpdate()
                For Each dbdir2 As IO.DirectoryInfo In dbdirCollection
                    ' Only folders that pass DirectoryValid get a navigation item or count toward
                    ' the statistics.
                    If dpUtil.Files.DirectoryValid(dbdir2.FullName) Then
                        Try
                            ' A failure for one folder is logged and the loop continues; the
                            ' folder is still counted in the statistics below.
                            i = Shoots.ItemCreate(cProjects, g, dbdir2, dp_IMAGE_INDEX_SHOOTS, True)
                        Catch ex As Exception
                            DP.dpEx(ex, "Error creating Shoot item for folder: " + dbdir2.Name, True)
                        End Try

                        ' Each valid shoot adds one shoot. GetFiles lists only files directly
                        ' inside the folder, so a shoot holding 12 images adds 12 unfiled.
                        resCode.gStats.AddShoot(False)
                        Try
                            resCode.gStats.AddUnfiled(dbdir2.GetFiles().Length, False)
                        Catch ex As Exception
                            DP.dpEx(ex, "unable to add stats", False)
                        End Try
                    End If

                Next dbdir2

                folder = New dpFolder

                DP.dpLog("After creating folders for shoots", "", True)

                'Do the same for the submissions folder


                g = cProjects.Groups.Item(DP_GROUP_SUBMISSIONS)

                dbdir = New System.IO.DirectoryInfo(Submissions.getSubmissionsDir())
                dbdirCollection = dbdir.GetDirectories()
                DP.dpLog("Before creating items for submissions", "", True)
                For Each dbdir2 As IO.DirectoryInfo In dbdirCollection
                    If dpUtil.Files.DirectoryValid(dbdir2.FullName) Then
                        Try
                            ' Submissions use ItemCreateFast with just the name and path, and add
                            ' only a submission count, with no unfiled file count.
                            i = Shoots.ItemCreateFast(cProjects, g, dbdir2.Name, dbdir2.FullName, dp_IMAGE_INDEX_SUBMISSIONS)
                        Catch ex As Exception
                            DP.dpEx(ex, "Error creating Submission item for folder: " + dbdir2.Name, True)
                        End Try

                        resCode.gStats.AddSubmission(False)
                    End If
                Next dbdir2
                DP.dpLog("After creating items for submissions", "", True)
                folder = New dpFolder

                ' Caption is reused as the backup folder path. When unset it defaults to
                ' WorkingDir\Archives, but the setting is saved only if that folder had to be
                ' created here. An existing Archives folder is used for this session without being
                ' saved.
                Caption = GetSetting(DP.SPLicense.RegName, "Settings", "image_backup_folder", "")
                If Caption = "" Then 'Backup folder has not been set
                    Try 'to set it to the default
                        Caption = System.IO.Path.Combine(DP.dpSettings_Renamed.sWorkingDir, "Archives")
                        If Not System.IO.Directory.Exists(Caption) Then
                            System.IO.Directory.CreateDirectory(Caption)
                            SaveSetting(DP.SPLicense.RegName, "Settings", "image_backup_folder", Caption)
                        End If
                    Catch ex As Exception
                        DP.dpEx(ex, "Failed to set backup folder to default: " + Caption, False)
                    End Try
                Else
                    ' A configured path that no longer exists is recreated. If that fails, the
                    ' existence check below skips the archive listing.
                    If Not IO.Directory.Exists(Caption) Then
                        Try
                            IO.Directory.CreateDirectory(Caption)
                        Catch ex As Exception
                            DP.dpEx(ex, "failed creating Archive folder: " + Caption, False)
                        End Try
                    End If
                End If
                Try
                    If Caption <> "" Then
                        If IO.Directory.Exists(Caption) Then
                            Dim backupiter As Integer


                            Dim g2 As DevExpress.XtraNavBar.NavBarGroup = New DevExpress.XtraNavBar.NavBarGroup
                            g = cProjects.Groups.Item(DP_GROUP_ARCHIVES)

                            dbdir = New IO.DirectoryInfo(Caption)
                            dbdirCollection = dbdir.GetDirectories()
                            ' BackupDays defaults to dp_BACKUP_DAYS. CInt throws on a non-numeric
                            ' value, which the catch below logs, abandoning the archive listing.
                            backupiter = CInt(GetSetting(DP.SPLicense.RegName, "Settings", "BackupDays", Format(resCode.fMain.dp_BACKUP_DAYS)))
                            Dim span As New TimeSpan(backupiter, 0, 0, 0)
                            resCode.tracePrint("Before creating items for archives")
                            ' Set once the user presses Cancel, so the deletion prompt is not
                            ' shown again for the remaining folders during this startup.
                            Dim dontask As Boolean = False
                            For Each dbdir2 As IO.DirectoryInfo In dbdirCollection

                                If dpUtil.Files.DirectoryValid(dbdir2.FullName) Then
                                    ' With auto-deletion off (0) or after Cancel, every valid
                                    ' folder is simply listed. With 30 days, a folder last written
                                    ' 40 days ago has LastWriteTime plus 30 days earlier than now,
                                    ' so the user is asked.
                                    If backupiter > 0 AndAlso Not dontask Then
                                        If dbdir2.LastWriteTime.Add(span) < Now() Then
                                            retVal = DevExpress.XtraEditors.XtraMessageBox.Show(Me, "DigitalPro is set to delete your automatic backups after " + Format(backupiter) + "days. (These are the backups made when loading your digital film cards. Is it okay to delete backup folder: " + dbdir2.Name + ". You can change the interval in Tools->Options. Set it to 0 to turn off automatic deletion.", "DigitalPro Backup Auto-Deletion Confirmation.", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
                                            ' Yes removes the folder's database records and then
                                            ' deletes the directory recursively. If either step
                                            ' fails, the folder is listed instead.
                                            If retVal = DialogResult.Yes Then
                                                Try
                                                    DP.DPDB.DeleteFolder(dbdir2.FullName)
                                                    dbdir2.Delete(True)
                                                Catch ex As Exception
                                                    DP.dpEx(ex, "Error deleting folder: " + dbdir2.FullName + " One or more of the files are probably read-only. Please delete them by hand.", True)
                                                    ' This retry is not wrapped, so an error here ends
                                                    ' the whole archive listing through the outer catch.
                                                    i = Shoots.ItemCreate(cProjects, g, dbdir2, dp_IMAGE_INDEX_BACKUPS, True)
                                                End Try

                                            Else
                                                Try
                                                    i = Shoots.ItemCreate(cProjects, g, dbdir2, dp_IMAGE_INDEX_BACKUPS, True)
                                                Catch ex As Exception
                                                    DP.dpEx(ex, "Error creating Backup item for folder: " + dbdir2.Name, True)
                                                End Try

                                                ' No keeps asking about later old folders; Cancel
                                                ' lists this folder and stops all further prompts.
                                                If retVal = DialogResult.Cancel Then
                                                    dontask = True
                                                End If
                                            End If
                                        Else
                                            i = Shoots.ItemCreate(cProjects, g, dbdir2, dp_IMAGE_INDEX_BACKUPS, True)
                                        End If
                                    Else
                                        i = Shoots.ItemCreate(cProjects, g, dbdir2, dp_IMAGE_INDEX_BACKUPS, True)
                                    End If


                                End If

                            Next dbdir2
                            resCode.tracePrint("After creating items for archives")
                        End If
                    End If

                Catch ex As Exception
                    DP.dpEx(ex, "Unable to set the backup/archive folders", False)
                End Try

                DP.dpLog("Before setting offline folder", "", True)

                ' The offline group is filled only when the license includes offline support.
                ' SetOfflineDir runs before sOfflineDir is read.
                If DP.SPLicense.HasOffline() Then
                    Try
                        offlineCode.SetOfflineDir()
                        resCode.tracePrint("After setting offline directory")

                        If DP.dpSettings_Renamed.sOfflineDir <> "" Then
                            If IO.Directory.Exists(DP.dpSettings_Renamed.sOfflineDir) Then
                                Dim g5 As DevExpress.XtraNavBar.NavBarGroup = New DevExpress.XtraNavBar.NavBarGroup
                                g5 = cProjects.Groups.Item(DP_GROUP_OFFLINE)

                                dbdir = New IO.DirectoryInfo(DP.dpSettings_Renamed.sOfflineDir)
                                Dim foldercol As IO.DirectoryInfo()
                                foldercol = dbdir.GetDirectories()
                                For Each dbdir5 As IO.DirectoryInfo In foldercol
                                    If dpUtil.Files.DirectoryValid(dbdir5.FullName) Then
                                        Try
                                            i = Shoots.ItemCreate(cProjects, g5, dbdir5, dp_IMAGE_INDEX_OFFLINE, True)
                                        Catch ex As Exception
                                            DP.dpEx(ex, "Error creating Offline item for folder: " + dbdir5.Name, True)
                                        End Try

                                    End If

                                Next dbdir5

                                resCode.tracePrint("After creating offline items")
                            End If
                        End If
                    Catch ex As Exception
                        DP.dpEx(ex, "Unable to set offline folder", False)
                    End Try
                End If 'has offline


                ' Once every group is filled, each is sorted by caption and subscribed to
                ' CollectionChanged. Because this sits inside the Try, an earlier exception skips
                ' both steps.
                For i2 = 0 To cProjects.Groups.Count - 1

                    cProjects.Groups.Item(i2).ItemLinks.SortByCaption()
                    AddHandler cProjects.Groups.Item(i2).ItemLinks.CollectionChanged, AddressOf ItemLinks_CollectionChanged
                Next i2
            Catch ex As Exception

                DP.dpEx(ex, "Error initializing project Links.", True)

            Finally
                cProjects.EndUpdate()


            End Try
            DP.dpLog("After setting offline folder", "", True)
            folder = New dpFolder

            ' Val reads the leading number of the stored text, so any non-zero value turns an
            ' option on and non-numeric text counts as 0. Only the Intel JPEG decoder defaults to
            ' on.
            If Val(GetSetting(DP.SPLicense.RegName, "Settings", "IPTC_Urgency", "0")) <> 0 Then
                DP.dpSettings_Renamed.bIPTCSync = True
            Else
                DP.dpSettings_Renamed.bIPTCSync = False
            End If

            If Val(GetSetting(DP.SPLicense.RegName, "Performance", "useinteljpegdecoder", "1")) <> 0 Then
                DP.dpSettings_Renamed.bUseIntelJPEGDecoder = True
            Else
                DP.dpSettings_Renamed.bUseIntelJPEGDecoder = False
            End If

            If Val(GetSetting(DP.SPLicense.RegName, "Settings", "JPEG_RAW", "0")) <> 0 Then
                DP.dpSettings_Renamed.bJPEGRaw = True
                ' The toolbar toggle is kept in step with the JPEG_RAW setting.
                btnViewJPEGRAW.Down = True
            Else
                DP.dpSettings_Renamed.bJPEGRaw = False
                btnViewJPEGRAW.Down = False

            End If
        Catch ex As Exception
            DP.dpEx(ex, "Failed to register for navbar sort", False)
        End Try
        DP.dpLoadGlyphPref(DP.dpSettings_Renamed)


        Try

            Dim SyncDir As String

            ' The stored light table style is used only if it is numeric and within pImageArea's
            ' bounds; an empty or out-of-range value falls back to style 6.
            SyncDir = GetSetting(DP.SPLicense.RegName, "Options", "light_table_style", "")

            If SyncDir <> "" AndAlso Val(SyncDir) >= LBound(dpImaging.pImageArea) AndAlso _
                Val(SyncDir) <= UBound(dpImaging.pImageArea) Then
                dpImaging.pcurrentImageArea = CShort(Val(SyncDir))
            Else
                dpImaging.pcurrentImageArea = 6
            End If


            ' The chosen mode is applied through resCode.fMain rather than through Me.
            resCode.fMain.cLightTable.imgMode(dpImaging.pcurrentImageArea)


        Catch ex As Exception
            DP.dpEx(ex, "Restoring Light Table Style", True)
        End Try


        resCode.tracePrint("before displaying ctlbar items")
        Try
            ' The loupe and the custom browsing defaults are in separate Trys, so one failing does
            ' not stop the other.
            mainStartLoupe()
        Catch ex As Exception
            DP.dpEx(ex, "Error starting DigitalLoupe", False)
        End Try
        Try
            ctlFileImages.SetDefaults("ImageFiling")
            ctlBrowseImages.SetDefaults("ImageBrowsing")

        Catch ex As Exception
            DP.dpEx(ex, "Failure initializing custom browsing", False)
        End Try

    End Sub

    ''' <summary>
    ''' Creates the priority collection on the first call and reloads it on later calls, then sets
    ''' captions from items 0 to 9 by position. It expects at least ten priority rows in that order.
    ''' </summary>
    Friend Sub initPriorities()

        Dim priority As imageDB.Priority

        If DP.DPDB.priorities Is Nothing Then
            DP.DPDB.priorities = New DevExpress.Xpo.XPCollection(GetType(imageDB.Priority))
        Else
            DP.DPDB.priorities.Reload()
        End If

        priority = DP.DPDB.priorities.Item(0)
        ' Item 0 is shown as the clear option; items 1 to 9 are prefixed with their number.
        btnPriority0.Caption = "Clear - " + priority.Label
        priority = DP.DPDB.priorities.Item(1)
        btnPriority1.Caption = "1 - " + priority.Label

        priority = DP.DPDB.priorities.Item(2)
        btnPriority2.Caption = "2 - " + priority.Label

        priority = DP.DPDB.priorities.Item(3)
        btnPriority3.Caption = "3 - " + priority.Label

        priority = DP.DPDB.priorities.Item(4)
        btnPriority4.Caption = "4 - " + priority.Label

        priority = DP.DPDB.priorities.Item(5)
        btnPriority5.Caption = "5 - " + priority.Label
        priority = DP.DPDB.priorities.Item(6)
        btnPriority6.Caption = "6 - " + priority.Label

        priority = DP.DPDB.priorities.Item(7)
        btnPriority7.Caption = "7 - " + priority.Label

        priority = DP.DPDB.priorities.Item(8)
        btnPriority8.Caption = "8 - " + priority.Label
        priority = DP.DPDB.priorities.Item(9)
        btnPriority9.Caption = "9 - " + priority.Label
    End Sub


    ''' <summary>
    ''' Loads all categories and all keywords, each sorted by name, into their trees. Each load has
    ''' its own Try, so a category failure does not prevent keywords from loading.
    ''' </summary>
    Private Sub initCategories()

        Try
            ' A one-element sort array gives an ascending name order; passing Nothing as the
            ' criteria loads every row.
            Dim sorting(0) As DevExpress.Xpo.SortProperty
            sorting(0) = New DevExpress.Xpo.SortProperty("CategoryName", DevExpress.Xpo.DB.SortingDirection.Ascending)
            categories = New DevExpress.Xpo.XPCollection(GetType(imageDB.Category), Nothing, sorting)
            ' DisplayableProperties limits the properties the tree sees to these
            ' semicolon-separated names.
            categories.DisplayableProperties = "CategoryName;ParentCategory;FullPath"
            treeCategories.Init(categories, "Collections")
        Catch ex As Exception
            DP.dpEx(ex, "Error initializing category tree", True)
        End Try


        Try
            Dim sorting2(0) As DevExpress.Xpo.SortProperty
            sorting2(0) = New DevExpress.Xpo.SortProperty("KeywordName", DevExpress.Xpo.DB.SortingDirection.Ascending)
            keywords = New DevExpress.Xpo.XPCollection(GetType(imageDB.Keyword), Nothing, sorting2)
            keywords.DisplayableProperties = "KeywordName;KeywordGroup"
            treeKeywords.Init(keywords, "Keywords")
        Catch ex As Exception
            DP.dpEx(ex, "Failed to initialize keywords", False)
        End Try

    End Sub

    ''' <summary>
    ''' Vetoes closing while a background card load is running; otherwise it saves state and shuts
    ''' down background work.
    ''' </summary>
    Private Sub frmMain_Closing(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' This local copy is set but never read back; only eventArgs.Cancel actually stops the
        ' close.
        Dim Cancel As Boolean = eventArgs.Cancel
        ' The card-load check is skipped once DP.Exiting is already set, so the close then goes
        ' ahead even during a load.
        If Not DP.Exiting Then

            If Background.BackgroundLoadCard.LoadingCard Then
                DevExpress.XtraEditors.XtraMessageBox.Show("You still have a background card load in progress. Please cancel it before exiting", "Exiting while loading a card", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)
                Cancel = True
                eventArgs.Cancel = True
                Exit Sub
            End If
        End If

        ' The exit flags are set before the re-entry guard, so both are true even when a nested
        ' call returns early.
        resCode.bExiting = True
        DP.Exiting = True

        ' Static guard: a Closing call that arrives while cleanup is running returns at once
        ' instead of repeating it. Finally clears the guard afterwards.
        Static doEventClosing As Boolean = False
        If doEventClosing Then
            Exit Sub
        End If

        doEventClosing = True

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        ' The light table state is saved before the preview window closes and background work
        ' stops.
        cLightTable.SaveState()

        Try

            Try
                If Not fImagePreview Is Nothing Then
                    fImagePreview.Close()

                End If
            Catch ex As Exception
                DP.dpEx(ex, "Error closing preview window", False)
            End Try
            Try
                ' The current bar layout is written only when no default layout file exists yet,
                ' so an existing default is never overwritten here.
                Dim DegaultLayoutFile As String = DP.dpDefaultLayout()
                If Not DegaultLayoutFile Is Nothing AndAlso DegaultLayoutFile <> "" Then
                    If Not IO.File.Exists(DegaultLayoutFile) Then
                        barMGR.SaveToXml(DegaultLayoutFile)

                    End If
                End If
            Catch ex As Exception
                DP.dpEx(ex, "Error pre-saving software default layout", False)
            End Try


            ' The light table and metadata-writing jobs are aborted before the background thread
            ' is ended.
            Background.backgroundLightTableAbort()
            Background.backgroundWriteMetaDataAbort()

            Background.backgroundThreadEnd()

        Catch ex As Exception
            DP.dpEx(ex, "Error ending background threads", False)
        Finally
            doEventClosing = False
        End Try

    End Sub

    ''' <summary>
    ''' Opens the help topic titled Bird Guide, owned by this form.
    ''' </summary>
    Public Sub btnBirdFilingGuidelines1_ItemClick(ByVal eventSender As System.Object, ByVal eventArgs As DevExpress.XtraBars.ItemClickEventArgs) Handles btnBirdFilingGuidelines.ItemClick
        dpUtil.dpHelp.ShowTopic(Me, "Bird Guide")
    End Sub


End Class
End Namespace
