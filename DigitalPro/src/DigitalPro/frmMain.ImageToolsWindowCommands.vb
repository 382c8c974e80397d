' Handles the main form's bar buttons, menu items and project-panel events, and most handlers pass
' the work straight to shared helpers such as pubImages, dpImaging, fileCode and dpHelp. Some of
' this code shares state across calls. A right-click on a project link stores that link in
' selectedLink, and the context-menu delete then acts on it. RefreshMe keeps the cursor in
' currentCursor between its wait and restore calls. cProjects_LinkClicked raises pInItemClick
' while it switches folders. Layout save, load and reset all go through barMGR, and they set the
' same layout version before each XML save or restore.
Option Strict On
Option Explicit On 
Imports System.IO
Imports DevExpress.XtraEditors
Imports DigitalPro.dpUtil

Namespace DigitalPro
Partial Friend Class frmMain
    Inherits DevExpress.XtraEditors.XtraForm

#Region "prprties and sub-forms"

#End Region



    ''' <summary>
    ''' Runs on every press-state change of the toggle, not only on clicks. It does nothing while
    ''' the form is initializing, and the image selection is cleared before the mode flips in either
    ''' direction.
    ''' </summary>
    Private Sub btnEditMooseMode_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnEditMooseMode.DownChanged
        If IsInitializing Then Exit Sub
        pubImages.ClearSelected()
        If Not btnEditMooseMode.Down Then
            fMain.cLightTable.ImgList.MooseMode = False
            ' Turning the mode off also puts the form cursor back to default. Turning it on leaves
            ' the cursor as it is.
            fMain.Cursor = Cursors.Default
        Else
            fMain.cLightTable.ImgList.MooseMode = True
        End If
    End Sub

    Private Sub btnRenameImage_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnRenameImage.ItemClick
        Call dpImaging.RenameSelected()
    End Sub


#Region "image commands"


    ''' <summary>
    ''' Applies a lookup table to the preview so only mid-tone values survive: inputs 0 to 41 become
    ''' 0, 42 to 225 pass through unchanged, and 226 to 255 become 255. For example, a channel value
    ''' of 30 shows as 0, 100 stays 100, and 240 shows as 255.
    ''' </summary>
    Private Sub btnImageShow4Stops_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnShowPreviewwithonly4stopsofLight.ItemClick
        If IsInitializing Then Exit Sub
        Try
            ' Reading Width throws if the preview holds no image, so the Catch below treats that
            ' exception the same as a zero width.
            If comImagePreview.Image.Width <= 0 Then
                XtraMessageBox.Show("Please show an image in the preview window first.")
                Exit Sub
            End If
        Catch ex As Exception
            XtraMessageBox.Show("Please show an image in the preview window first.")
            Exit Sub
        End Try
        ' Static means the 256-entry table keeps its storage between calls, but the loops below
        ' refill every entry each time. The result is always the same map.
        Static bGammaCorrectedMap(255) As Byte
        Dim i As Integer


        For i = 0 To 41
            bGammaCorrectedMap(i) = 0
        Next i
        For i = 42 To 225
            bGammaCorrectedMap(i) = CByte(i)
        Next i
        For i = 226 To 255
            bGammaCorrectedMap(i) = 255
        Next i
        Try
            ' The same map goes to all three colour channels, so each channel is clipped the same
            ' way. The command changes the displayed preview image, and Refresh repaints it.
            Dim cLut As New Atalasoft.Imaging.ImageProcessing.Channels.ApplyLutCommand(bGammaCorrectedMap, bGammaCorrectedMap, bGammaCorrectedMap, Nothing)
            Me.comImagePreview.ApplyCommand(cLut)
            Me.comImagePreview.Refresh()

        Catch ex As Exception
            DP.dpEx(ex, "Error displaying 4 stops of light command", True)
        End Try


    End Sub
#End Region
#Region " IMAGE commands"


    Private Sub btnImageSetWallpaper_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSetAsWallpaper.ItemClick
        Call dpImaging.SetWallpaperSelected()
    End Sub

    Private Sub btnImageRecreateThumbnail_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnRecreateThumbnail.ItemClick
        Call dpImaging.ReThumbnailSelected()
    End Sub
#End Region

    Private Sub btnViewSlideshow_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnViewSlideshow.ItemClick
        Call showslideshow()
    End Sub

    ''' <summary>
    ''' Holding Alt while clicking passes True as the second argument to DeleteSelected. The
    ''' recycle-bin setting decides the first argument.
    ''' </summary>
    Private Sub btnDelete_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnDeleteLarge.ItemClick
        Dim bNoExif As Boolean
        If (Control.ModifierKeys And Keys.Alt) = Keys.Alt Then
            bNoExif = True
        Else
            bNoExif = False
        End If

        pubImages.DeleteSelected(DP.dpSettings_Renamed.bUseRecycleBin, bNoExif)
    End Sub

    ''' <summary>
    ''' Pro edition only. Any earlier batch-caption form is disposed and a new one is built and
    ''' initialized on each click, so the modal dialog always opens fresh.
    ''' </summary>
    Private Sub btnImageBatchCaption_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnImagePropertiesBatch.ItemClick
        If SPLicense.IsPro Then
            If fBatchCaption IsNot Nothing Then fBatchCaption.Dispose()
            fBatchCaption = New frmBatchCaption
            fBatchCaption.init()
            fBatchCaption.ShowDialog()
        Else
            XtraMessageBox.Show("Batch captioning is only available in the Pro Edition. Please see your " & SPLicense.AppName & " reseller to upgrade.", SPLicense.AppName & " Dialog", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub btnFileOpenExternalFolder_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnFileOpenExternalFolder.ItemClick

        Try
            'GetSetting gets the value associated with an app. key in an app. section in the win. reg.
            'i.e.: returns registry value for string key in HKEY... \ Key=dpRegName \ Section="SETTINGS" \ "ExternalFolder"
            Dim tmpFolder As String
            ' Reads the last folder browsed from the registry. An empty value, or a folder that no
            ' longer exists, means the browse dialog opens with no starting folder.
            Dim ExternalFolder As String = GetSetting(DP.SPLicense.RegName, "Settings", "ExternalFolder")
            If ExternalFolder = "" Then
                tmpFolder = Nothing
            Else
                'make sure the extrnal folder still exists
                If Directory.Exists(ExternalFolder) Then
                    tmpFolder = ExternalFolder
                Else
                    tmpFolder = Nothing
                End If
            End If
            Dim sFolder As String = fileCode.BrowseFolder("Browse Folder", tmpFolder)
            'SaveSetting writes the specified setting to entry "ExternalFolder" under Application and Section in reg.
            If sFolder <> Nothing Then
                SaveSetting(DP.SPLicense.RegName, "Settings", "ExternalFolder", sFolder)
                pubImages.DisplayFolder(sFolder, True, True, True)
            End If
        Catch ex As Exception
            DP.dpEx(ex, "Unable to browse external folder.", True)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a command line that opens readme.rtf under the working directory in write.exe. The
    ''' path is wrapped in quotes so spaces in the working directory do not split the argument.
    ''' </summary>
    Private Sub btnHelpReadMe_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs)
        Dim s As String = "write.exe """ & DP.dpSettings_Renamed.sWorkingDir & "\docs\readme.rtf"""
        Shell(s, AppWinStyle.NormalFocus)
    End Sub

    Private Sub btnHelpSearch_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnHelpSearch.ItemClick
        dpHelp.showSearch(Me)
    End Sub

    Private Sub btnHelpAbout_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnHelpAbout.ItemClick
        frmAbout.DefInstance.ShowDialog()

    End Sub

    Private Sub btnPageSetup_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnPageSetup.ItemClick
        On Error Resume Next
        Dim pgSetUpDialog As New System.Windows.Forms.PageSetupDialog()
        On Error Resume Next
        With pgSetUpDialog
            .PageSettings = New System.Drawing.Printing.PageSettings()
            .ShowDialog()
        End With
    End Sub

    Private Sub btnFileSaveAs_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnFileSaveAs.ItemClick
        Dim SaveAsDialog As New System.Windows.Forms.SaveFileDialog()
    End Sub

    ''' <summary>
    ''' The options form is created once and reused. Init runs before every modal display, so it
    ''' reloads its state each time.
    ''' </summary>
    Private Sub btnToolsOptions_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnToolsOptions.ItemClick
        Try
            If fOptions Is Nothing Then fOptions = New frmOptions
            fOptions.Init()
            fOptions.ShowDialog()
        Catch ex As Exception
            DP.dpEx(ex, "Launching Option form", True)
        End Try
    End Sub

    Private Sub btnHelpContents_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnHelpContents.ItemClick
        dpHelp.ShowContents(Me)
    End Sub

    Private Sub btnHelpIndex_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnHelpIndex.ItemClick
        dpHelp.showIndex(Me)
    End Sub

    Private Sub btnHelpMammals_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnHelpMammals.ItemClick
        dpHelp.ShowTopic(Me, "Mammal Guide")
    End Sub

    ''' <summary>
    ''' Background display is switched off before any cache work. The user confirms once to clear
    ''' the preview cache through pubCache. After that, each subfolder of the preview directory is
    ''' offered for deletion one at a time.
    ''' </summary>
    Private Sub btnToolsClearPreviewCache_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnToolsClearPreviewCache.ItemClick
        DP.bBackgroundDisplay = False
        Try

            Dim clearCacheAnswer As DialogResult = DevExpress.XtraEditors.XtraMessageBox.Show("Are you sure you want to clear all the previews that DigitalPro has created? This will erase all files in: " & DP.dpSettings_Renamed.sCacheDir, "DigitalPro Cache Clear", MessageBoxButtons.YesNo)
            If clearCacheAnswer = System.Windows.Forms.DialogResult.Yes Then

                Dim diCacheFolder As DirectoryInfo = New DirectoryInfo(DP.dpSettings_Renamed.sCacheDir)
                Cursor.Current = Cursors.WaitCursor
                Me.Cursor = Cursors.WaitCursor
                ' A wait cursor is shown on both the global and the form cursor while the cache is
                ' cleared, and both are restored right after.
                Call dpImaging.pubCache.ClearCache()
                Me.Cursor = Cursors.Default
                Cursor.Current = Cursors.Default

                Dim diPreview As DirectoryInfo = New DirectoryInfo(DP.dpSettings_Renamed.sPreviewDir)

                Dim di As DirectoryInfo
                For Each di In diPreview.GetDirectories()
                    If dpUtil.Files.DirectoryValid(di.FullName) Then
                        ' The image_cache folder is never offered for deletion. Every other valid
                        ' subfolder is presented as a drive or host name with underscores shown as
                        ' colons, so a folder named C_ appears as C:.
                        If di.Name <> "image_cache" Then
                            Dim delDriveAns As DialogResult = DevExpress.XtraEditors.XtraMessageBox.Show("Do you want to delete thumbnails for Drive (or network host): " & di.Name.Replace("_", ":") & " ?", SPLicense.AppName & " Dialog", MessageBoxButtons.YesNoCancel)
                            ' Yes deletes the folder and everything in it. No skips to the next
                            ' folder. Cancel, or closing the box, stops offering the remaining
                            ' folders.
                            Select Case delDriveAns
                                Case System.Windows.Forms.DialogResult.Yes
                                    Try
                                        Me.Cursor = Cursors.WaitCursor
                                        di.Delete(True)
                                    Catch ex As Exception
                                        ' A failed delete is reported without stopping the loop,
                                        ' so the user can still go on to later folders.
                                        DP.dpEx(ex, "Failed to delete thumbnail folder: " & di.FullName, False)
                                    Finally
                                        Me.Cursor = Cursors.Default
                                    End Try
                                Case System.Windows.Forms.DialogResult.No
                                Case Else
                                    Exit For
                            End Select

                        End If
                    End If

                Next
            End If
        Catch ex As Exception
            DP.dpEx(ex, "Error Clearing Preview Cache", False)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' When the button goes down, a warning form may be shown first if its bShow flag is set.
    ''' Cancelling that warning skips DisplayPriority(False). When the button comes up,
    ''' DisplayPriority(True) runs with no prompt.
    ''' </summary>
    Private Sub btnShowMarked_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnShowMarked.ItemClick
        Dim bShowAll As Boolean = True  'set to default position of Show All
        If btnShowMarked.Down Then
            Dim frmTag As New frmWarning("ShowOnlyTagged")
            If Not frmTag Is Nothing Then
                If frmTag.bShow Then
                    If frmTag.ShowDialog(Me) = DialogResult.Cancel Then
                        bShowAll = False
                    End If
                End If
                frmTag.Dispose()
            End If
            If bShowAll Then pubImages.DisplayPriority(False)
        Else
            pubImages.DisplayPriority(True)
        End If
    End Sub

    Private Sub btnToolsAutoRenameimages_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnToolsAutoRenameimages.ItemClick
        fileCode.fileAutoNameImages(pubImages)
    End Sub

    ''' <summary>
    ''' Pro edition only. Background display is turned off before the shared travel form is
    ''' initialized and shown modally.
    ''' </summary>
    Private Sub btnToolsTravelReturn_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnToolsTravelReturn.ItemClick
        DP.bBackgroundDisplay = False
        If SPLicense.IsPro Then
            frmTravel.DefInstance.init()
            frmTravel.DefInstance.ShowDialog(Me)
        Else
            SPLicense.NeedsPro("Travel & Return functionality")
        End If
    End Sub

    Private Sub btnToolsDeliveryMemo_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnToolsDeliveryMemo.ItemClick

        Try
            ' The delivery form is created and initialized only on first use. Later clicks show
            ' the same instance modelessly without calling init again.
            If fDelivery Is Nothing Then
                fDelivery = New frmDelivery
                fDelivery.init()
            End If
            fDelivery.Show()
        Catch ex As Exception
            DP.dpEx(ex, "Error launching Delivery form", True)
        End Try

    End Sub

    ''' <summary>
    ''' One handler serves three look buttons. Each button's Tag, 0, 1 or 2, becomes the light
    ''' table's DisplayStyle, and any other tag leaves the style unchanged.
    ''' </summary>
    Private Sub btnLightTableLook_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnLightTableLookPlain.ItemClick, btnLightTableLook3D.ItemClick, btnLightTableLookSlides.ItemClick
        Dim itemTag As Integer = CInt(e.Item.Tag)
        With cLightTable.ImgList
            Select Case itemTag
                Case 0
                    .DisplayStyle = 0
                Case 1
                    .DisplayStyle = 1
                Case 2
                    .DisplayStyle = 2
            End Select
        End With
    End Sub

    Private Sub cProjects_LinkClicked(ByVal sender As Object, ByVal e As DevExpress.XtraNavBar.NavBarLinkEventArgs) Handles cProjects.LinkClicked
        ' pInItemClick stays True while the folder is switched. The outer Finally clears it on
        ' every exit path, including the early Exit Sub and any error swallowed by the inner
        ' Catch.
        pInItemClick = True
        Try
            Try
                Dim proj As New dpFolder
                ' The link's Tag is the key into folderCache that finds the project's folder
                ' record.
                proj = CType(folderCache.Item(e.Link.Item.Tag), dpFolder)
                ' A link with an empty caption is ignored, even though its folder record has
                ' already been looked up.
                If e.Link.Item.Caption = "" Then
                    pInItemClick = False
                    Exit Sub
                End If
                ' The folder path is added to the browse-history list before it is displayed. The
                ' dock title changes only when DisplayFolder returns True.
                dpUniqueAdd(Me.ctlBrowseImages.btnHistoryList, proj.sPathName)
                If pubImages.DisplayFolder(proj.sPathName, True, True, True) Then dockProjects.Text = "Folder: " & Path.GetFileName(proj.sPathName)
            Catch
            End Try
        Finally
            pInItemClick = False
        End Try
    End Sub

    Private Sub cmdDeleteProject_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles cmdDeleteProject.ItemClick

        Dim proj As New dpFolder
        Try
            ' The item's Tag finds the project in folderCache. Any failure, including a missing
            ' key, ends in the generic error message below.
            proj = CType(fMain.folderCache(e.Item.Tag), dpFolder)

            'confirm deletion here
            Dim deleteAnswer As DialogResult = DevExpress.XtraEditors.XtraMessageBox.Show("Do you wish to move the folder: " & proj.sPathName & " and all files contained within it to the recycle bin?", DP.SPLicense.AppName & " Dialog", MessageBoxButtons.YesNo)
            If deleteAnswer = Windows.Forms.DialogResult.Yes Then
                ' The folder is removed from the database before its files are sent to the recycle
                ' bin.
                DP.DPDB.DeleteFolder(proj.sPathName)
                fileCode.fileRecycle(proj.sPathName, False)
            End If
        Catch ex As Exception
            XtraMessageBox.Show("Error trying to delete project: " & e.Item.Caption)
        End Try
    End Sub

    ''' <summary>
    ''' Acts on selectedLink, which cProjects_MouseDown sets when the context menu is opened over a
    ''' project link.
    ''' </summary>
    Private Sub cmnuProjectDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnuProjectDelete.Click
        Dim proj As New dpFolder
        Dim Result As Integer
        Try
            If Not selectedLink Is Nothing Then
                proj = CType(fMain.folderCache(selectedLink.Item.Tag), dpFolder)
                'confirm deletion here
                Dim deleteAnswer As DialogResult = DevExpress.XtraEditors.XtraMessageBox.Show("Do you wish to remove the folder: " & proj.sPathName & " and all files contained within it?", DP.SPLicense.AppName & " Dialog", MessageBoxButtons.YesNo)
                If deleteAnswer = Windows.Forms.DialogResult.Yes Then
                    Result = fileCode.fileRecycle(proj.sPathName, False)
                    ' The navigation link is disposed only when fileRecycle returns 0. Any other
                    ' result leaves the link in the panel.
                    If Result = 0 Then selectedLink.Dispose()
                End If
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            DP.dpEx(ex, "Error deleting project: " & selectedLink.Caption, True)
        Finally
            Me.Cursor = Cursors.Default
        End Try


    End Sub

    ''' <summary>
    ''' Only a right-click directly on a project link goes on. It records the link for the
    ''' context-menu delete, updates the menu caption, and then shows the menu at the click
    ''' position.
    ''' </summary>
    Private Sub cProjects_MouseDown(sender As Object, e As MouseEventArgs) Handles cProjects.MouseDown
        Dim proj As New dpFolder
        Try
            If e.Button <> Windows.Forms.MouseButtons.Right Then
                Exit Sub
            End If

            Dim p As Point
            Dim group As DevExpress.XtraNavBar.NavBarGroup
            Dim info As DevExpress.XtraNavBar.NavBarHitInfo = cProjects.CalcHitInfo(New Point(e.X, e.Y))
            p = cProjects.PointToScreen(New Point(e.X, e.Y))
            group = info.Group

            If Not info.InLink Then
                Exit Sub
            End If

            selectedLink = info.Link

            Try
                If Not selectedLink Is Nothing Then
                    proj = CType(fMain.folderCache(selectedLink.Item.Tag), dpFolder)
                    If System.IO.Directory.Exists(proj.sPathName) Then
                        ' GetFiles counts only files directly in the folder, not in subfolders. A
                        ' folder holding 12 files gives the caption "Delete Project and 12
                        ' included files?".
                        Dim fileEntries As String() = System.IO.Directory.GetFiles(proj.sPathName)
                        Dim fileCount As Integer = fileEntries.Length
                        ' If the folder no longer exists, the caption is not updated and keeps
                        ' whatever text it had from an earlier right-click.
                        cmnuProjectDelete.Text = "Delete Project and " & fileCount.ToString & " included files?"
                    End If

                End If
            Catch ex As Exception
                Me.Cursor = Cursors.Arrow
                ' An error while counting files is reported, but the menu is still shown
                ' afterwards.
                DP.dpEx(ex, "Error enumerating project: " & selectedLink.Caption, True)
            End Try

            contextProjectMenu.Show(cProjects, New Point(e.X, e.Y))
        Catch ex As Exception
            XtraMessageBox.Show("Error trying to delete project: " & cProjects.SelectedLink.Caption)
        End Try
    End Sub

    ''' <summary>
    ''' Reuses the card-loading wizard unless it is Nothing or disposed. If making it visible fails,
    ''' a new instance is created and shown instead.
    ''' </summary>
    Private Sub btnLoadCard_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnLoadCardLarge.ItemClick, btnLoadCard.ItemClick
        Try
            Try
                If fGetPhotos Is Nothing OrElse fGetPhotos.IsDisposed Then
                    fGetPhotos = New frmLoadCardWiz("")
                End If
                fGetPhotos.Visible = True

            Catch ex As Exception
                fGetPhotos = New frmLoadCardWiz("")
                fGetPhotos.Visible = True
            End Try
            ' init runs on every click, including for a reused wizard, before the window is
            ' activated and repainted.
            fGetPhotos.init()

            fGetPhotos.Activate()
            fGetPhotos.Refresh()

        Catch ex As Exception
            DP.dpEx(ex, "Launching load card dialog", True)
        End Try

    End Sub
#Region "window file menu"

    Private Sub btnWindowReset_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnWindowReset.ItemClick
        doWindowReset("System")

    End Sub

    ''' <summary>
    ''' sType selects the layout. "User" uses the user layout file in the layouts folder when it
    ''' exists, and otherwise falls back to the default layout. "System" always uses the default
    ''' layout.
    ''' </summary>
    Private Sub doWindowReset(ByVal sType As String)
        Try

            Dim sDefaultFile As String = Nothing
            Dim sLayoutDir As String = IO.Path.Combine(DP.dpSettings_Renamed.sWorkingDir, "layouts")
            If Not IO.Directory.Exists(sLayoutDir) Then
                DP.dpLog("Didn't find layout folder: ", sLayoutDir, False)
                XtraMessageBox.Show("Can not find the default layout folder: " & sLayoutDir & " to restore your default layout.")
            Else

                ' Any other sType leaves sDefaultFile as Nothing. File.Exists then returns False,
                ' and the missing-file branch runs.
                Select Case sType
                    Case "User"
                        If IO.File.Exists(IO.Path.Combine(sLayoutDir, (DP.dpUserLayoutName))) Then
                            sDefaultFile = IO.Path.Combine(sLayoutDir, (DP.dpUserLayoutName))
                        Else
                            DP.dpLog("Didn't find layout file: ", IO.Path.Combine(sLayoutDir, (DP.dpUserLayoutName)), False)
                            sDefaultFile = DP.dpDefaultLayout
                        End If
                    Case "System"
                        sDefaultFile = DP.dpDefaultLayout
                End Select


                If IO.File.Exists(sDefaultFile) Then
                    Try

                        DP.dpLog("Restoring layout from: ", sDefaultFile, True)
                        ' The layout version is set before restoring, the same as in the save and
                        ' load handlers. UseLayout records the file being applied before barMGR
                        ' reads it.
                        barMGR.LayoutVersion = "4301"
                        UseLayout = sDefaultFile
                        barMGR.RestoreLayoutFromXml(sDefaultFile)

                    Catch ex As Exception
                        DP.dpEx(ex, "Unable to restore Layout from file: " & System.IO.Path.Combine(sLayoutDir, "DigitalPro Default.layout"), True)
                    End Try
                Else
                    DP.dpLog("Can not find the default layout file: " & sDefaultFile & " to restore your default layout.", "", True)
                    ' When no layout file is found, the light table's top edge is placed at 300 in
                    ' place of a restored layout.
                    cLightTable.Top = 300
                End If
            End If
        Catch ex As Exception
            DP.dpEx(ex, "Reading Tool State", True)
        End Try

    End Sub

    ''' <summary>
    ''' Offers the layouts folder under the working directory as the starting location, if that
    ''' folder exists, and saves the bar manager layout as XML to the chosen .layout file.
    ''' </summary>
    Private Sub btnWindowSave_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnWindowSave.ItemClick
        'windowings menu


        Dim SaveLayout As New SaveFileDialog
        Dim sLayoutDir As String = IO.Path.Combine(DP.dpSettings_Renamed.sWorkingDir, "layouts")

        If Directory.Exists(sLayoutDir) Then
            SaveLayout.InitialDirectory = sLayoutDir
        End If
        SaveLayout.Filter = "DP Layout files (*.layout)|*.layout"
        SaveLayout.Title = "Save Layout"
        If SaveLayout.ShowDialog().Equals(DialogResult.OK) Then


            ' RefreshMe(True) must come before RefreshMe(False), because only the True call stores
            ' the cursor that the False call puts back.
            RefreshMe(True)
            Try
                barMGR.LayoutVersion = "4301"
                barMGR.SaveLayoutToXml(SaveLayout.FileName)
            Catch ex As Exception
                DP.dpEx(ex, "Saving layout file: " & SaveLayout.FileName & ". Please check permissions.", True)
            End Try
            RefreshMe(False)

        End If
    End Sub

    ''' <summary>
    ''' Mirrors the save handler. It sets the same layout version, records the chosen file in
    ''' UseLayout, and restores the bars from it. Errors during the restore are ignored.
    ''' </summary>
    Private Sub btnWindowLoad_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnWindowLoad.ItemClick

        Dim RestoreLayout As New OpenFileDialog
        RestoreLayout.Filter = "DP Layout files (*.layout)|*.layout"
        RestoreLayout.Title = "Restore Layout"
        Dim sLayoutDir As String = IO.Path.Combine(DP.dpSettings_Renamed.sWorkingDir, "layouts")
        If Directory.Exists(sLayoutDir) Then
            RestoreLayout.InitialDirectory = sLayoutDir
        End If

        If RestoreLayout.ShowDialog().Equals(DialogResult.OK) Then
            RefreshMe(True)
            Try
                barMGR.LayoutVersion = "4301"
                UseLayout = RestoreLayout.FileName
                barMGR.RestoreLayoutFromXml(RestoreLayout.FileName)
            Catch
            End Try
            RefreshMe(False)

        End If
    End Sub

    ''' <summary>
    ''' With isWait True, the current cursor is saved and a wait cursor shown. With False, the saved
    ''' cursor is restored. Either way the form repaints at once.
    ''' </summary>
    Private Sub RefreshMe(ByVal isWait As Boolean)
        If isWait Then
            currentCursor = System.Windows.Forms.Cursor.Current
            Cursor.Current = Cursors.WaitCursor
        Else
            Cursor.Current = currentCursor
        End If
        Me.Refresh()
    End Sub

#End Region
#Region "window file menu"

    ''' <summary>
    ''' Both rotate buttons share this handler, and each button's Tag holds its rotation value. A
    ''' Tag of 0 rotates nothing. Errors are swallowed, and the Finally always resets the cursor.
    ''' </summary>
    Private Sub btnImageRotate_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnImageRotateRight.ItemClick, btnImageRotateLeft.ItemClick
        Dim itemTag As Short
        Try
            itemTag = CShort(e.Item.Tag)
            If itemTag <> 0 Then
                Dim rotate As Short
                rotate = CShort(e.Item.Tag)
                Me.Cursor = Cursors.WaitCursor
                pubImages.RotateSelected(rotate)
            End If
        Catch ex As Exception
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

#End Region
#Region "recent projects"

    Private Sub btnQuickFind_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnQuickFind.EditValueChanged
        'quick find code
        Try
            ' Searches as the user types. GotoImage matches image names containing the text, and a
            ' negative result means no match, so the handler beeps. Any error in the search is
            ' ignored.
            If btnQuickFind.EditValue IsNot Nothing And CStr(btnQuickFind.EditValue) <> "" Then
                Dim i As Integer = pubImages.GotoImage(CStr(btnQuickFind.EditValue), "Contains")
                If i < 0 Then
                    Beep()
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub
    Private Sub btnGoto_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGoto.EditValueChanged
        'quick find code goto
        If btnGoto.EditValue IsNot Nothing And CStr(btnGoto.EditValue) <> "" Then
            ' Same search as quick find, but an exception here is not caught.
            Dim i As Integer = pubImages.GotoImage(CStr(btnGoto.EditValue), "Contains")
            If i < 0 Then
                Beep()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each click creates and initializes a separate modeless find window.
    ''' </summary>
    Private Sub btnFindLarge_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnFind.ItemClick, btnFindLarge.ItemClick
        Dim tmpFind As New frmFindImage
        tmpFind.init()
        tmpFind.Show()
    End Sub

    Private Sub listRecentFolders_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles listRecentFolders.ItemClick
        Try
            ' An empty list or no selected entry shows an explanation of how the recent-folder
            ' list fills up, in place of opening a folder.
            If listRecentFolders.Strings.Count < 1 OrElse listRecentFolders.ItemIndex < 0 Then
                DevExpress.XtraEditors.XtraMessageBox.Show("Quick File remembers filing folders you view or file in. As you file your images it will build up a list of recently used filing locations so you can file additional images to them quickly.", DP.SPLicense.AppName & " Dialog", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            Dim sFolder As String
            Dim sStrings As DevExpress.XtraBars.Strings = listRecentFolders.Strings
            ' ItemIndex picks the clicked entry out of the list's strings.
            sFolder = CStr(sStrings(listRecentFolders.ItemIndex))

            If System.IO.Directory.Exists(sFolder) Then
                ' A folder that still exists opens in the file dialog with no second argument. A
                ' folder that is gone produces a message, and the entry stays in the list.
                LaunchFrmFileDialog(sFolder, Nothing)
            Else
                XtraMessageBox.Show("Folder: " & sFolder & " no longer exists.")
            End If


        Catch ex As Exception
            DP.dpEx(ex, "Launching Quick File folder", True)
        End Try
    End Sub

#End Region

End Class
End Namespace
