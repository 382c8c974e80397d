' Wires the main form's toolbar buttons and brings the form into its startup state. Init reads
' saved options into dpSettings_Renamed, readies the preview viewer, binds loaded images to the
' light table, sets color profiles, the file cabinet tree, the default sort, toolbars, skin,
' categories and priorities, and may start a background metadata-writing thread. Most stages sit
' in their own Try block that reports through dpEx, so one failing stage does not stop the later
' ones. The remaining handlers toggle dock panels, switch skins and launch external editors, and a
' nested comparer orders images by capture date.
Imports System.Threading
Imports System.Security.Permissions
Imports DigitalPro.frmSplash
Imports System.Configuration
Imports System.IO
Imports Atalasoft.Imaging


Namespace DigitalPro
Partial Class frmMain
    Inherits DevExpress.XtraEditors.XtraForm


#Region "Private proc variables"
    '-This variable permits the forced loading of the app in moose mode
    ' this disables file recursion and some other stuff that gets us locked up during
    'dev work. It should be false when we go live.

#End Region

#Region "FORM LOAD FUNCTIONS - These functions are called in sequence to bring up form"

    ''' <summary>
    ''' One handler serves all four editor buttons, and the button's Tag picks the editor slot. Tags
    ''' 0, 1, 10 and 11 map to slot 1, and tags n and n+10 map to slot n for 2 to 4. For example,
    ''' Tag 12 reads GetEditorLocation(2). A slot is used only if its file exists on disk.
    ''' </summary>
    Private Sub btnLaunchEditor1_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnLaunchEditor1.ItemClick, btnLaunchEditor3.ItemClick, btnLaunchEditor4.ItemClick, btnLaunchEditor2.ItemClick
        Dim editorPath As String
        Dim btn As DevExpress.XtraBars.BarLargeButtonItem

        Try
            btn = CType(e.Item, DevExpress.XtraBars.BarLargeButtonItem)

            Select Case btn.Tag
                Case 0, 1, 10, 11
                    If File.Exists(PSUtil.PS.GetEditorLocation(1)) Then editorPath = PSUtil.PS.GetEditorLocation(1)
                Case 2, 12
                    If File.Exists(PSUtil.PS.GetEditorLocation(2)) Then editorPath = PSUtil.PS.GetEditorLocation(2)
                Case 3, 13
                    If File.Exists(PSUtil.PS.GetEditorLocation(3)) Then editorPath = PSUtil.PS.GetEditorLocation(3)
                Case 4, 14
                    If File.Exists(PSUtil.PS.GetEditorLocation(4)) Then editorPath = PSUtil.PS.GetEditorLocation(4)
            End Select

            ' If no Case matched, or the slot's file was missing, editorPath is still Nothing and
            ' File.Exists returns False, so nothing is launched.
            If File.Exists(editorPath) Then RunFile(editorPath, False, Nothing, AppWinStyle.NormalFocus)

        Catch exc As Exception
            dpEx(exc, "Error launching external editor", True)
        End Try
    End Sub

    ''' <summary>
    ''' Only Hidden is treated as closed. Any other state, such as Visible or AutoHide, switches to
    ''' Hidden, so a panel in auto-hide needs two clicks to end up Visible.
    ''' </summary>
    Private Sub ToggleVisibility(ByVal Panel As DevExpress.XtraBars.Docking.DockPanel)
        If Panel.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Hidden Then
            Panel.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Visible
        Else
            Panel.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Hidden
        End If
    End Sub

    ''' <summary>
    ''' Builds the main title and the light-table caption from the kind of image source. For
    ''' example, ("Keywords", "sunset") gives "&lt;AppName&gt;: Image files of &lt;UserName&gt; with
    ''' keywords: sunset" and "Light Table: sunset". Writes go through fMain rather than Me.
    ''' </summary>
    Friend Sub SetCaptions(ByVal CaptionType As String, ByVal CaptionText As String)
        Select Case CaptionType
            Case "Folder"
                fMain.Text = SPLicense.AppName & ": Image files of " & SPLicense.UserName & " in folder: " & CaptionText
                fMain.dockLightTable.Text = "Light Table: " & CaptionText
            Case "Categories"
                fMain.Text = SPLicense.AppName & ": Image files of " & SPLicense.UserName & " in category: " & CaptionText
                fMain.dockLightTable.Text = "Light Table: " & CaptionText
            Case "Keywords"
                fMain.Text = SPLicense.AppName & ": Image files of " & SPLicense.UserName & " with keywords: " & CaptionText
                fMain.dockLightTable.Text = "Light Table: " & CaptionText
            Case "Collection"
                fMain.Text = SPLicense.AppName & ": Image files of " & SPLicense.UserName & " in search results: " & CaptionText
                fMain.dockLightTable.Text = "Light Table: " & CaptionText
        End Select

        ' The status line is updated even when CaptionType matches none of the four cases, in
        ' which case both captions keep their old text.
        fMain.SetMainStatus("Loading images from ... " & CaptionText, "", "")
    End Sub

#Region "Main window open/close window commands"


    ''' <summary>
    ''' Each Window menu handler flips one dock panel through ToggleVisibility, so repeated clicks
    ''' alternate between shown and hidden.
    ''' </summary>
    Private Sub btnWindowImageInfo_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnWindowImageInfo.ItemClick
        ToggleVisibility(dockImageInfo)
    End Sub

    Private Sub btnWindowCategories_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnWindowCategories.ItemClick
        ' The Categories button controls dockCollections2, not a panel named after categories.
        ToggleVisibility(dockCollections2)
    End Sub

    Private Sub btnWindowKeywords_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnWindowKeywords.ItemClick
        ToggleVisibility(dockKeywords)
    End Sub

    Private Sub btnWindowPreview_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnWindowPreview.ItemClick
        ToggleVisibility(dockImagePreview)

    End Sub

    Private Sub btnWindowSBS_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnWindowSBS.ItemClick
        ToggleVisibility(dockSBS)

    End Sub

    Private Sub btnWindowFC_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnWindowFC.ItemClick
        ToggleVisibility(dockFileCabinet)
    End Sub

    Private Sub btnWindowProjects_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnWindowProjects.ItemClick
        ToggleVisibility(dockProjects)

    End Sub

    Private Sub btnWindowLightTable_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnWindowLightTable.ItemClick
        ToggleVisibility(dockLightTable)
    End Sub

    Private Sub btnWindowHistogram_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnWindowHistogram.ItemClick
        ToggleVisibility(dockHistogram)

    End Sub

    Private Sub btnUpgradeCatalog_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnUpgradeCatalog.ItemClick
        ' With no database object loaded, the click does nothing.
        If Not DPDB Is Nothing Then
            DPDB.UpdateCatalog()
        End If
    End Sub


    ''' <summary>
    ''' The redraw is skipped while IsInitializing is set, so resizes during startup layout do not
    ''' redraw the histogram.
    ''' </summary>
    Private Sub cHistoViewer_Resize(sender As Object, e As System.EventArgs) Handles cHistoViewer.Resize

        'Seems to clear out the current image when the left pane causes resize
        If Not IsInitializing Then showHist(False, True)
    End Sub

#End Region


#Region "SortTable"


    ''' <summary>
    ''' Orders clImage objects by ascending capture date, with images that have no Meta sorted after
    ''' all images that have one. Passing anything other than two clImage objects throws
    ''' ArgumentException.
    ''' </summary>
    Public Class compareDateCaptured
        Implements IComparer

        Public Function Compare(x As Object, y As Object) As Integer Implements System.Collections.IComparer.Compare
            If Not (TypeOf x Is clImage And TypeOf y Is clImage) Then _
              Throw New ArgumentException("The objects to compare must be of type 'Image'")

            ' Convert the objects to the proper type.
            Dim ix As clImage = CType(x, clImage)
            Dim iy As clImage = CType(y, clImage)

            ' See if the objects are equal.
            If ix.Equals(iy) Then
                Return 0
            Else
                Dim dateX As DateTime, dateY As DateTime

                ' Both images lack metadata and count as equal. If only x lacks it, 1 puts x after
                ' y. If only y lacks it, -1 puts x first.
                If ix.Meta Is Nothing And iy.Meta Is Nothing Then Return 0
                If ix.Meta Is Nothing Then Return 1
                If iy.Meta Is Nothing Then Return -1
                dateX = ix.Meta.CaptureDate
                dateY = iy.Meta.CaptureDate

                ' Ascending order: an image captured earlier returns -1 against a later one and so
                ' comes first.
                If dateX > dateY Then
                    Return 1
                ElseIf dateX = dateY Then
                    Return 0
                Else
                    Return -1
                End If

            End If
        End Function
    End Class


#End Region

#Region "Display Stuff"

    Private Sub cLightTable_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles cLightTable.Paint
        ' A Static local keeps its value between calls, so this counts every paint of the light
        ' table for the life of the form.
        Static LTPaintCount As Integer
        LTPaintCount += 1

    End Sub

#End Region

#End Region

#Region "INIT CODE"

    Private Sub btnSkinImaginary_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSkinImaginary.ItemClick
        ' The string is passed to SetSkin and must match a skin name exactly as written, spaces
        ' included as in "Money Twins".
        SetSkin("Imaginary")
    End Sub

    Private Sub btnSkinMoneyTwins_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSkinMoneyTwins.ItemClick
        SetSkin("Money Twins")
    End Sub

    Private Sub btnSkinLilian_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSkinLilian.ItemClick
        SetSkin("Lilian")
    End Sub

    ''' <summary>
    ''' Runs the startup sequence in order. cLightTable.init must come before
    ''' pubImages.BindToDisplay, which uses cLightTable.ImgList. The file cabinet root is set before
    ''' the saved folder is selected. The background writer is started last, after
    ''' dpSettings_Renamed.bDelayedWrite has been set.
    ''' </summary>
    Friend Sub Init()

        Dim workstring As String

        tracePrint("Beginning of Main Load")
        ' Moose mode is forced off on every start, whatever any earlier code set.
        gfMooseMode = False


        AllowFormSkin = True

        Try


            'Start the light table up
            'the first time it is shown on a tab
            cLightTable.init()


            ' GetSetting reads per-user settings saved under SPLicense.RegName. Each flag is on
            ' only when the stored text is exactly "True", so "true" or "1" count as off. The
            ' default string applies when the key is absent.
            workstring = GetSetting(SPLicense.RegName, "Settings", "EnableBackGroundDisplay", "True")
            If workstring = "True" Then
                ' This option is kept as the text "True" or "False", while the flags below are
                ' stored as Booleans.
                dpSettings_Renamed.EnableBackGroundDisplay = "True"
            Else
                dpSettings_Renamed.EnableBackGroundDisplay = "False"
            End If

            'Check if the Canon SDK should be used
            workstring = GetSetting(SPLicense.RegName, "Settings", "use_canon_sdk", "False")
            If workstring = "True" Then
                dpSettings_Renamed.bUseCanon = True
            Else
                dpSettings_Renamed.bUseCanon = False
            End If

            workstring = GetSetting(SPLicense.RegName, "Settings", "load_card_express", "False")
            If workstring = "True" Then
                dpSettings_Renamed.bLoadCardExpress = True
            Else
                dpSettings_Renamed.bLoadCardExpress = False
            End If


            'Check if the recycle bin should be used on deletes
            workstring = GetSetting(SPLicense.RegName, "Settings", "use_recycle_bin", "True")
            If workstring = "True" Then
                dpSettings_Renamed.bUseRecycleBin = True
            Else
                dpSettings_Renamed.bUseRecycleBin = False
            End If

            'Check if the subcategories should be suppressed
            workstring = GetSetting(SPLicense.RegName, "Settings", "display_subcategories", "False")
            If workstring = "True" Then
                dpSettings_Renamed.bDisplaySubCategories = True
            Else
                dpSettings_Renamed.bDisplaySubCategories = False
            End If

            workstring = GetSetting(SPLicense.RegName, "Settings", "display_ratings", "False")
            If workstring = "True" Then
                dpSettings_Renamed.bDisplayRatings = True
            Else
                dpSettings_Renamed.bDisplayRatings = False
            End If

            'Check for the preferred quality level. The default is the fastest load, full size image
            workstring = GetSetting(SPLicense.RegName, "Settings", "image_display_quality", "0")
            ' Val reads the leading number. "2" gives 2, and text with no leading digits gives 0,
            ' the fastest full-size default.
            dpSettings_Renamed.ImageDisplayQuality = Val(workstring)

            'Sets the switchpoints for the three image preview tools
            dpSetPreviewSizes()


        Catch exc As Exception
            dpEx(exc, "Setting Window State", True)
        End Try

        Try

            'Prepare the viewer and image list

            Try
                comImagePreview.Enabled = True

                comImagePreview.Centered = True
            Catch exc As Exception
                dpEx(exc, "Error setting preview properties.", True)
            End Try

            tracePrint("Before setting background image")

            Try

            Catch exc As Exception
                dpEx(exc, "Setting Background image", True)
            End Try

            tracePrint("After setting background image")


            ' Attaches the image collection to the light table's image list so loaded images show
            ' there.
            Try


                'Bind the images that have been loaded to the display
                pubImages.BindToDisplay(cLightTable.ImgList, Me)

            Catch exc As Exception
                dpEx(exc, "Binding to Display", True)
            End Try

            tracePrint("After binding to display")


            'Initialize the color management

            Try
                ' These three calls share one Try. If iccInitProfiles throws, the tooltips and
                ' editor setup are skipped too.
                iccInitProfiles()
                InitToolTips()
                PSUtil.PS.InitEditor()
            Catch exc As Exception
                dpEx(exc, "calling init profiles", True)
            End Try

            tracePrint("After InitProfiles")

            Try
                With dpSettings_Renamed

                    ' sFileCabinetMulti picks the tree root. "True" gives Drives, "Network" gives
                    ' Network and selects the current folder, and "Desktop" gives Desktop. Any
                    ' other value makes the saved folder the root if it exists, and falls back to
                    ' Drives if it does not.
                    Select Case .sFileCabinetMulti
                        Case "True"

                            Try
                                dpUtil.FC.Root = "Drives"
                            Catch exc As Exception
                                dpEx(exc, "Unable to set base of tree to Drives", True)
                            End Try

                        Case "Network"
                            Try
                                dpUtil.FC.Root = "Network"
                            Catch exc As Exception
                                dpEx(exc, "Unable to set base of tree to Network", True)
                            End Try

                            'If we are showing the root of the tree as network, then we likenly care
                            'about displaying the network equiv of the local current directory. We
                            'attempt to set the tree to that.
                            setDirTree(.sFileCabinetDir, "Current")

                        Case "Desktop"

                            Try
                                dpUtil.FC.Root = "Desktop"
                            Catch exc As Exception
                                dpEx(exc, "Unable to set base of tree to Desktop", True)
                            End Try

                        Case Else

                            Try
                                If Not Directory.Exists(.sFileCabinetDir) Then
                                    dpUtil.FC.Root = "Drives"
                                Else
                                    setDirTree(.sFileCabinetDir, "Base")
                                End If

                            Catch exc As Exception
                                dpEx(exc, "Unable to set base of tree to Folder in Else Clause", True)
                            End Try

                    End Select

                    ' After the root is set, the saved folder is selected as current if it still
                    ' exists, so the Network case selects it twice. A missing folder is replaced
                    ' in settings by the startup path, but the tree selection is left unchanged.
                    If Directory.Exists(.sFileCabinetDir) Then
                        setDirTree(.sFileCabinetDir, "Current")
                    Else
                        .sFileCabinetDir = Application.StartupPath
                    End If


                End With
            Catch exc As Exception
                dpEx(exc, "Setting folder location for: " & dpSettings_Renamed.sFileCabinetDir, True)
            End Try

            tracePrint("After setdirtree")


            Me.Text = SPLicense.AppName & ": Image files of: " & SPLicense.UserName

            'Allow user to set default sort on app open
            workstring = GetSetting(SPLicense.RegName, "Settings", "LightTableSort", Str(0))
            Dim thisType As Short
            ' Str(0) yields " 0" with a leading space, and Val skips the space, so the default
            ' sort type is 0.
            thisType = Val(workstring)

            sortTable(thisType, False)

            tracePrint("After sorting table")

            dpLog("Before InitBar in main load", "", True)

            '-Perform the initial look on the toolbars, etc.

            Try
                ' Toolbar setup, skin loading and the update ping share one Try. A failure in
                ' InitBar skips the skin and the ping.
                InitBar()

                LoadDefaultSkin()

                dpLog("After InitBar in main load", "", True)
                'Ping the home server to check the version number
                ' Added check for user disable updates

                workstring = GetSetting(SPLicense.RegName, "Settings", "disable_update_check", "False")
                ' PingHome is called either way. Only its second argument changes: it is True
                ' unless disable_update_check is exactly "True".
                If workstring <> "True" Then
                    dpUtil.Web.PingHome(True, True)
                    dpLog("Checked for updates.", "", True)
                Else
                    dpUtil.Web.PingHome(True, False)
                    dpLog("Homed, but didn't check for updates due to user option to disable.", "", True)
                End If

            Catch exc As Exception
                dpEx(exc, "Initializing Toolbars", True)
            End Try

            Try
                initCategories()
            Catch exc As Exception
                dpEx(exc, "Initializing Categories", True)
            End Try

            Try
                initPriorities()
            Catch exc As Exception
                dpEx(exc, "Initializing Priorities", True)
            End Try


            Try

                'check whether or not the user wants a warning if a copyright or
                ' keyword overwrite is about to occur

                frmWarning.init()

            Catch exc As Exception
                dpEx(exc, "Initializing Warnings", True)
            End Try

            ' The saved color mode sets which color-management button is down and whether the
            ' preview color-manages. "ICC" and "Proof" set the preview the same way, using the
            ' screen's profile, and differ only in the pressed button. An unknown value changes
            ' nothing.
            dpSettings_Renamed.sColorCorrect = GetSetting(SPLicense.RegName, "ICC", "ColorCorrectMode", "Off")
            'Get the last color mode used by this desktop user
            'The image preview colorstate should be set further down when the image is injected into the viewer
            'at the same time the monitor profile is set. Here we want to set the state of the preview
            'when no image is loaded.
            Select Case dpSettings_Renamed.sColorCorrect
                Case "Off"

                    btnColorMgmtOff.Down = True
                    comImagePreview.ColorManage = False

                    ' The separate preview form may not exist yet at startup, so it is updated
                    ' only when present.
                    If Not fImagePreview Is Nothing Then fImagePreview.ctlImageViewer.ColorManage = False


                Case "ICC"
                    btnColorMgmtMonitor.Down = True

                    'By using non light table image preview sub form we shouldn't need to explicitly set the monitor
                    'profile for the light table. However, for the preview and histogram we need to.

                    comImagePreview.ColorManage = True

                    fMain.comImagePreview.DisplayProfile = Atalasoft.Imaging.ColorManagement.ColorProfile.GetProfileFromScreen()

                    If Not fImagePreview Is Nothing Then fImagePreview.ctlImageViewer.ColorManage = True

                Case "Proof"
                    btnColorMgmtProof.Down = True
                    comImagePreview.ColorManage = True

                    fMain.comImagePreview.DisplayProfile = Atalasoft.Imaging.ColorManagement.ColorProfile.GetProfileFromScreen()

                    If Not fImagePreview Is Nothing Then fImagePreview.ctlImageViewer.ColorManage = True

            End Select

            'Check for any requested load card actions 
            If dpUtil.LoadCard.LoadCardRequested <> "" Then
                Dim cardDevice As dpUtil.LoadCard.WinDevice
                ' A pending load-card request is replayed by setting its drive letter and calling
                ' the same arrival routine used for a device insertion.
                dpUtil.LoadCard.DriveLetter = dpUtil.LoadCard.LoadCardRequested
                dpUtil.LoadCard.DeviceArrived(cardDevice)

            End If


        Catch exc As Exception
            dpEx(exc, "Error loading main form", True)
        End Try

        ' We now start the background thread for metadata writes

        Try

            Dim DoWriteBack As Boolean


            'Adding inline initialization of this variable

            Static background_metadata_write() As String = _
                System.Configuration.ConfigurationSettings.AppSettings.GetValues("background_metadata_write")

            DoWriteBack = True

            ' The Static array is filled from the application config once per process, so later
            ' calls to Init reuse the first read. The key is on only if its first value is "true"
            ' in any letter case. A missing key gives Nothing and turns delayed writes off.
            If Not background_metadata_write Is Nothing AndAlso background_metadata_write.Length > 0 AndAlso LCase(background_metadata_write(0)) = "true" Then
                dpLog("Got Delayed Write = True", "", True)
                DoWriteBack = True
            Else
                dpLog("Got Delayed Write = False", "", True)
                DoWriteBack = False
            End If


            If DoWriteBack Then
                ' The flag is set before the thread is created so code checking bDelayedWrite sees
                ' the delayed mode from the start.
                dpSettings_Renamed.bDelayedWrite = True
                backgroundCreateWriteMetaDataThread()
            Else
                dpSettings_Renamed.bDelayedWrite = False


            End If


        Catch exc As Exception
            dpEx(exc, "Failed to initialize Background MetaData Thread", False)
        End Try

    End Sub



#End Region

#Region "BUTTON ACTIONS - Actions are replicated from the verious pulldowns"

    ''' <summary>
    ''' Handles the Purchase buy now link on the main help menu
    ''' </summary>
    Private Sub btnHelpPurchase_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnHelpPurchase.ItemClick

        ' The form's window handle is passed as a 32-bit integer.
        SPLicense.CallBuyNowURL(Me.Handle.ToInt32)

    End Sub

    Private Sub btnSkinBlack_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSkinBlack.ItemClick
        SetSkin("Black")
    End Sub

    Private Sub btnSkinBlue_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSkinBlue.ItemClick
        SetSkin("Blue")
    End Sub

    Private Sub btnMailImages_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnMailImages.ItemClick

        ' Mails whichever images are currently selected in the shared image collection.
        pubImages.MailSelected()


    End Sub

    Private Sub btnSubmitCopyright_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSubmitCopyright.ItemClick

        If SPLicense.IsPro() Then
            Dim f As New frmCopyright()

            f.Show()
        Else
            MsgBox("This feature is only available with a Pro Edition license. See photo-vendor.example for upgrade informaiton.")
        End If

    End Sub

#End Region

End Class

End Namespace
