' Handles main-form menu and toolbar actions for window layout, image viewing, help pages and
' light-table ordering. Saving a default layout writes the bar manager's state to an XML file in
' the working folder's layouts directory and the window bounds to the registry; restoreWindow
' reads those bounds back and uses OnScreen to check them against the attached screens. The sort
' handlers copy the light table's image collection, order it with a comparer, renumber each image
' and pass a rebuilt sorted list to the viewer. Other handlers open dialogs, report previews,
' database routines or web pages, and two static flags stop status-bar and eyedropper updates from
' nesting.
#Region " Imports "
Imports System
Imports System.IO
Imports System.Drawing
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections
Imports System.Runtime.InteropServices.Marshal
Imports System.ComponentModel
Imports System.Threading
Imports System.Messaging
Imports Microsoft.Win32
Imports System.Xml
Imports System.Timers
Imports DigitalPro.resCode
Imports DigitalPro.imageDB
Imports DigitalPro.dpThreads
Imports Lannerel.Win32.Registration.LicenseInColor

Imports IPTC = DigitalPro.metaIPTC
Imports DPEXIF = DigitalPro.metaEXIF
Imports [CONST] = [DigitalPro].dpConstants

Imports DevExpress
Imports DevExpress.XtraScheduler
Imports DevExpress.Utils
Imports DevExpress.XtraCharts
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraEditors


Imports Atalasoft
Imports Atalasoft.Imaging
Imports Atalasoft.Imaging.WinControls
Imports Atalasoft.Annotate

#End Region

Namespace DigitalPro
Partial Friend Class frmMain
    Inherits DevExpress.XtraEditors.XtraForm

#Region " Windows Form Designer generated code "

    ' Form variables

#End Region

#Region " Variables"

#End Region

    ''' <summary>
    ''' Saves the bar layout as this user's default, then records the window's position and state
    ''' under the program's registry key. The registry step runs even if the XML save failed. The
    ''' confirmation message and RefreshMe(False) follow whether or not either step failed, and
    ''' sPath is still empty in the message if the path was never built.
    ''' </summary>
    Private Sub btnWindowSaveAsDefault_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnWindowSaveAsDefault.ItemClick
        ' save the layout to an xml document based on the userlayout key in Settings DB

        Dim sPath As String = ""
        Try
            ' userkey is the current users layout name
            Dim sFolder As String = Path.Combine(dpSettings_Renamed.sWorkingDir, "layouts")
            ' The file name comes from dpUserLayoutName, so each user layout name maps to its own
            ' file in the layouts folder.
            Dim sFile As String = dpUserLayoutName()
            sPath = Path.Combine(sFolder, sFile)
            If Directory.Exists(sPath) Then File.Delete(sPath)
            barMGR.SaveToXml(sPath)
        Catch eXML As Exception
            dpEx(eXML, "Error saving the toolbar state to the layout file: " & sPath, True)
        End Try

        Try
            ' Normal and maximized states both store the bounds the form currently reports.
            ' Minimized stores only the state and leaves any earlier saved bounds untouched.
            Select Case Me.WindowState
                Case FormWindowState.Normal
                    SaveSetting(SPLicense.RegName, "Settings", "DP2-MainLeft", CStr(Me.Left))
                    SaveSetting(SPLicense.RegName, "Settings", "DP2-MainTop", CStr(Me.Top))
                    SaveSetting(SPLicense.RegName, "Settings", "DP2-MainWidth", CStr(Me.Width))
                    SaveSetting(SPLicense.RegName, "Settings", "DP2-MainHeight", CStr(Me.Height))
                    SaveSetting(SPLicense.RegName, "Settings", "DP2-MainWindowState", CStr(FormWindowState.Normal))
                Case FormWindowState.Maximized
                    SaveSetting(SPLicense.RegName, "Settings", "DP2-MainLeft", CStr(Me.Left))
                    SaveSetting(SPLicense.RegName, "Settings", "DP2-MainTop", CStr(Me.Top))
                    SaveSetting(SPLicense.RegName, "Settings", "DP2-MainWidth", CStr(Me.Width))
                    SaveSetting(SPLicense.RegName, "Settings", "DP2-MainHeight", CStr(Me.Height))
                    SaveSetting(SPLicense.RegName, "Settings", "DP2-MainWindowState", CStr(FormWindowState.Maximized))
                Case FormWindowState.Minimized
                    SaveSetting(SPLicense.RegName, "Settings", "DP2-MainWindowState", CStr(FormWindowState.Minimized))
            End Select
        Catch eSAVE As Exception
            dpEx(eSAVE, "Error saving window state to registry", True)
        End Try

        XtraMessageBox.Show("Saved layout as user default in: " & sPath)
        RefreshMe(False)
    End Sub
    ''' <summary>
    ''' Reads the chosen entry's text from the list's Strings by ItemIndex and shows it, with the
    ''' item caption, in message boxes.
    ''' </summary>
    Private Sub listWindowLayouts_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles listWindowLayouts.ItemClick
        Dim listBar As New DevExpress.XtraBars.BarListItem
        Dim listStrings As New DevExpress.XtraBars.Strings
        Dim sItem As String

        ' e.Item is assigned to a BarListItem before the Try, so a clicked item of another type
        ' fails that conversion outside the handler's dpEx logging.
        listBar = e.Item
        listStrings = listBar.Strings
        sItem = listStrings(listBar.ItemIndex)
        Try
            XtraMessageBox.Show("Caption is: " & e.Item.Caption)
            Dim iItemIndex As Integer = listBar.ItemIndex

            XtraMessageBox.Show("Display Window Layout for: " & sItem & " here.")

        Catch eLayouts As Exception
            dpEx(eLayouts, "error selecting window layout", True)
        End Try

    End Sub
    ''' <summary>
    ''' Offline cataloging requires the Pro license. fOffline is initialized before each modal
    ''' showing, and other users get NeedsPro with the feature name instead.
    ''' </summary>
    Private Sub btnCatalogOfflineMediaforArchiving_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnCatalogOfflineMediaforArchiving.ItemClick
        If SPLicense.IsPro() Then
            fOffline.Init()
            fOffline.ShowDialog()
        Else
            SPLicense.NeedsPro("Offline Media Cataloging")
        End If
    End Sub

    Private Sub InitToolTips()
        ' Exceptions here are swallowed with no log entry, so one failed SetToolTip leaves the
        ' later tips in the block unset.
        Try
            With tipTool
                .SetToolTip(Me.dockProjects, "Display Shoots & Submissions here.")
                .SetToolTip(Me.dockImagePreview, "Display close up of current image.")
                .SetToolTip(Me.dockLightTable, "Display thumbnails of your current images.")
                .SetToolTip(Me.dockFileCabinet, "Place your images here using the File... command for filing by topic.")
            End With
        Catch
        End Try
    End Sub

    Friend Sub showslideshow()
        ' *************************************************************
        ' * Description:  Show Image in slide show view
        ' *************************************************************

        Try
            ' Reuses the preview form while it exists and is not disposed. Only a newly created
            ' form gets Init, and both paths call Launch before the form is made visible,
            ' activated and repainted.
            If fImagePreview Is Nothing OrElse fImagePreview.IsDisposed Then
                fImagePreview = New frmImagePreview
                fImagePreview.Init()
                fImagePreview.Launch()
            Else
                fImagePreview.Launch()
            End If
            fImagePreview.Visible = True
            fImagePreview.Activate()
            fImagePreview.Refresh()
        Catch ex As Exception
            dpEx(ex, "Starting slideshow viewer.", True)
        End Try

    End Sub

    Private Sub btnBarPrevious_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnBarPrevious.ItemClick
        ' Scoll Light Table Up

        Try
            pubImages.ScrollPageUp()
        Catch ex As Exception
            dpEx(ex, "in Previous", False)
        End Try
    End Sub

    Private Sub btnBarNext_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnBarNext.ItemClick
        ' Scroll Light Table Down

        Try
            pubImages.ScrollPageDown()
        Catch ex As Exception
            dpEx(ex, "in Next", False)
        End Try
    End Sub

    Private Sub btnWindowResetUser_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnWindowResetUser.ItemClick
        doWindowReset("User")
    End Sub

    Private Sub cFloatViewerPicture_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles cFloatViewerPicture.DragEnter

        Try
            ' Only file-list drags are accepted, as a copy. Any other data gets the no-drop
            ' effect, so DragDrop is not raised for it.
            If e.Data.GetDataPresent(DataFormats.FileDrop) Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.None
            End If
        Catch ex As Exception
            dpEx(ex, "Float Drag Enter", False)
        End Try

    End Sub

    Private Sub cFloatViewerPicture_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles cFloatViewerPicture.DragDrop
        Dim errmsg As Integer
        Dim ctlImage As DigitalPro.clImage
        Dim ws As dpWorkspace
        Dim info As dpImaging.DisplayInfo

        ' Get filepath
        Dim sFiles() As String
        ' GetData runs before the Try, so a failure reading the dropped data is not caught by this
        ' handler. Only the first dropped file is used.
        sFiles = e.Data.GetData(DataFormats.FileDrop, False)
        ws = New dpWorkspace
        ctlImage = New DigitalPro.clImage

        Try
            ctlImage.Init(sFiles(0), True)
            ' The display info targets the monitor output type, and the viewer is set to best fit
            ' before loading, so the new image fits the control when it is assigned.
            info.outputType = "Monitor"
            cFloatViewerPicture.AutoZoom = AutoZoomMode.BestFit
            errmsg = ctlImage.LoadFile(ws, -1, dpImaging.imageType.it_ALL, info, False, False, Nothing, False)
            ' LoadFile returns 0 on success. Any other code leaves the viewer image, its text and
            ' the dock caption unchanged.
            If errmsg = 0 Then
                cFloatViewerPicture.Image = ws.Image
                cFloatViewerPicture.Text = sFiles(0)
                ' The dock caption gets only the file name, while the viewer's Text keeps the full
                ' path.
                dockSBS.Text = Path.GetFileName(sFiles(0))
            End If
        Catch ex As Exception
            dpEx(ex, "Float DragDrop", False)
        End Try
    End Sub

    ''' <summary>
    ''' Each argument updates one status-bar panel, left, center or right. An empty string leaves
    ''' that panel's caption as it was.
    ''' </summary>
    Public Sub SetMainStatus(ByVal sText As String, ByVal sCount As String, ByVal sExtra As String)
        ' Update the Status Bar

        Static sSetMainActive As Boolean = False

        Try
            ' The static flag drops a nested call that arrives while an update is in progress, for
            ' example from an event raised during the update. Such a call is discarded, not
            ' queued.
            If sSetMainActive = True Then Return

            sSetMainActive = True

            ' BeginUpdate and EndUpdate batch the three caption changes into one repaint of the
            ' status bar.
            barStatusBar.BeginUpdate()

            ' The inner Try logs caption failures without rethrowing, so EndUpdate and the flag
            ' reset still run.
            Try
                If sText <> "" Then fMain.LeftStatus.Caption = sText
                If sCount <> "" Then
                    ' Line breaks become spaces and the text is cut to 250 characters. For
                    ' example, "12 images" & vbCrLf & "3 selected" becomes "12 images  3 selected"
                    ' with two spaces, because CR and LF each turn into one.
                    Dim sTemp As String = sCount.Replace(vbCr, " ")
                    sTemp = sTemp.Replace(vbLf, " ")
                    fMain.StatusCenter.Caption = Strings.Left(sTemp, 250)
                End If
                If sExtra <> "" Then fMain.StatusRight.Caption = sExtra
            Catch exErr As Exception
                dpLog("Error Trying to set status information: ", exErr.Message & exErr.StackTrace, True)
            End Try

            barStatusBar.EndUpdate()

            sSetMainActive = False

        Catch ex As Exception
            dpEx(ex, "In SetMainStatus", False)
        End Try

    End Sub

    Private Sub btnFileCopyImage_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnFileCopyImage.ItemClick
        ' Same image to a different folder

        Dim coll As New Collections.SortedList
        Dim errmsg As Integer
        Dim ctlImage As DigitalPro.clImage
        Dim dialogresp As DialogResult
        Dim dialogCopy As New SaveFileDialog

        ' GetSelected fills the sorted list. Its return code is not checked; only the count
        ' decides whether anything happens.
        errmsg = pubImages.GetSelected(coll)
        If coll.Count > 0 Then
            ' GetByIndex(0) takes the first entry in key order, so when several images are
            ' selected only that one file is copied.
            ctlImage = coll.GetByIndex(0)
            dialogCopy.Title = "Copy: " & ctlImage.sTitle & " to..."
            dialogCopy.InitialDirectory = Path.GetDirectoryName(ctlImage.sFullPath)
            dialogresp = dialogCopy.ShowDialog
            ' An empty selection or a cancelled dialog copies nothing.
            If dialogresp = DialogResult.OK Then
                File.Copy(ctlImage.sFullPath, dialogCopy.FileName)
            End If
        End If

    End Sub

    Private Sub btnIHAVELOSTIMAGESONMYCARD_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnIHAVELOSTIMAGESONMYCARD.ItemClick
        ' The page address is kept in the bar item's Tag, and the next three link handlers read it
        ' the same way.
        webCode.webBrowseURL(CStr(e.Item.Tag))
    End Sub

    Private Sub btnwwwnikondigitalorg_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnwwwnikondigitalorg.ItemClick
        webCode.webBrowseURL(CStr(e.Item.Tag))
    End Sub

    Private Sub btnDigitalProProductPage_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnDigitalProProductPage.ItemClick
        webCode.webBrowseURL(CStr(e.Item.Tag))
    End Sub

    Private Sub btnDigitalProSupportResources_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnDigitalProSupportResources.ItemClick
        webCode.webBrowseURL(CStr(e.Item.Tag))
    End Sub

    Private Sub mainStartLoupe()
        ' *************************************************************
        ' * Description:  Start the magnifier loupe on the image preview
        ' *************************************************************

        Dim ilMagnifierZoom As Integer

        ' The zoom is stored as a percentage. Values outside 100 to 3000, including the 0 that Val
        ' returns for non-numeric text, fall back to 600.
        ilMagnifierZoom = Val(GetSetting(SPLicense.RegName, "Settings", "MagGlassZoom", "600"))
        If ilMagnifierZoom < 100 Or ilMagnifierZoom > 3000 Then ilMagnifierZoom = 600

        Try
            comImagePreview.Magnifier.Size = New Size(300, 200)
            ' Integer division turns the percentage into a whole factor: 600 gives 6, 250 gives 2
            ' and 3000 gives 30.
            comImagePreview.Magnifier.Zoom = ilMagnifierZoom \ 100
            ' Switching the mouse tool turns on the magnifier, using the 300 by 200 pixel lens set
            ' above.
            comImagePreview.MouseTool = MouseToolType.Magnifier
        Catch eLoupe As Exception
            dpEx(eLoupe, "Error setting magnifier", False)
        End Try

    End Sub

    Private Sub btnVideosLayout_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnVideosLayout.ItemClick
        ' Open a web browser with the tutorial video URL

        webCode.webBrowseURL("http://www.phototutorials.example/digitalpro/03_MyShots/03_MyShots.html")
    End Sub

    Private Sub btnVideosOptions_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnVideosOptions.ItemClick
        ' Open a web browser with the tutorial video URL

        webCode.webBrowseURL("http://www.phototutorials.example/digitalpro/01_DP_Basic_Setup/DP_Basic_Setup.html")
    End Sub

    Private Sub btnVideosCardLoading_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnVideosCardLoading.ItemClick
        ' Open a web browser with the tutorial video URL

        webCode.webBrowseURL("http://www.phototutorials.example/digitalpro/02_DP_Card_Uploading/DP_Card_Uploading.html")
    End Sub

    Private Sub btnVideosViewingImages_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnVideosViewingImages.ItemClick
        ' Open a web browser with the tutorial video URL

        webCode.webBrowseURL("http://www.phototutorials.example/digitalpro/vw-fil.html")
    End Sub

    ''' <summary>
    ''' The Handles clause wires this to btnVideosEditingImages, whatever the method name says.
    ''' </summary>
    Private Sub btnVideosRenamingImages_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnVideosEditingImages.ItemClick
        ' Open a web browser with the tutorial video URL

        webCode.webBrowseURL("http://www.phototutorials.example/digitalpro/04a_Edit/04a_Edit.html")
    End Sub

    Private Sub btnVideosImageFiling_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnVideosImageFiling.ItemClick
        ' Open a web browser with the tutorial video URL

        webCode.webBrowseURL("http://www.phototutorials.example/digitalpro/04b_Filing/04b_Filing.html")
    End Sub

    ''' <summary>
    ''' The Handles clause wires this to btnVideosImageFinish.
    ''' </summary>
    Private Sub btnVideosItemFinish_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnVideosImageFinish.ItemClick
        ' Open a web browser with the tutorial video URL

        webCode.webBrowseURL("http://www.phototutorials.example/digitalpro/06_Workflow/06_Workflow.html")
    End Sub

    Private Sub btnVideosPriorityTags_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnVideosPriorityTags.ItemClick
        ' Open a web browser with the tutorial video URL

        webCode.webBrowseURL("http://www.phototutorials.example/digitalpro/pt.html")
    End Sub

    Private Sub btnVideosPublish_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnVideosPublish.ItemClick
        ' Open a web browser with the tutorial video URL

        webCode.webBrowseURL("http://www.phototutorials.example/digitalpro/05_Ed_Submission/05_Ed_Submission.html")

    End Sub

    Private Sub ctlIdleTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim iTickCount As Int32 = 0
        Return
    End Sub

    ''' <summary>
    ''' Reads back the registry values written by the save-as-default handler and applies them to
    ''' the form.
    ''' </summary>
    Private Sub restoreWindow()
        Dim iFormState As Int32

        ' Get the primary screen area
        Dim ScrVisRect As Rectangle = System.Windows.Forms.Screen.PrimaryScreen.Bounds   ' get visable screen area

        ' A missing key falls back to Normal. Val turns the stored text into the enum's integer
        ' value (Normal 0, Minimized 1, Maximized 2), so unreadable text also yields Normal.
        iFormState = Val(GetSetting(SPLicense.RegName, "Settings", "DP2-MainWindowState", CStr(FormWindowState.Normal)))

        ' A number outside the enum matches no case and leaves the form's designed bounds and
        ' state.
        Select Case iFormState
            Case FormWindowState.Minimized
                ' Minimized applies only the state; the saved bounds are not read.
                Me.WindowState = FormWindowState.Minimized
            Case FormWindowState.Normal, FormWindowState.Maximized
                Dim MainLeft As Integer
                Dim MainTop As Integer
                ' Missing keys give a 100,100 position and an 800 by 600 size. MainTop is reused
                ' to carry the width and the height.
                MainLeft = Val(GetSetting(SPLicense.RegName, "Settings", "DP2-MainLeft", CStr(100)))
                Me.Left = MainLeft
                MainTop = Val(GetSetting(SPLicense.RegName, "Settings", "DP2-MainTop", CStr(100)))
                Me.Top = MainTop
                MainTop = Val(GetSetting(SPLicense.RegName, "Settings", "DP2-MainWidth", CStr(800)))
                Me.Width = MainTop
                MainTop = Val(GetSetting(SPLicense.RegName, "Settings", "DP2-MainHeight", CStr(600)))
                Me.Height = MainTop
                ' The bounds are applied before the window state, so a Normal restore shows the
                ' saved bounds and a Maximized restore is applied on top of them.
                Me.WindowState = iFormState          ' triggers the resize event!

                ' now make sure it was not off screen
                If Not OnScreen(New System.Drawing.Point(Me.Left, Me.Top)) Then
                    ' A top-left corner that lies on no attached screen, such as one saved on a
                    ' monitor no longer connected, is moved to 100,100. Only the corner is
                    ' checked, not the whole window.
                    Me.Left = 100
                    Me.Top = 100
                End If
                ' StartPosition Manual makes start-up placement use this Location instead of a
                ' default position.
                Me.Location = New System.Drawing.Point(Me.Left, Me.Top)
                Me.StartPosition = FormStartPosition.Manual
        End Select
    End Sub
    ''' <summary>
    ''' Returns True as soon as any attached screen's adjusted rectangle contains the point, and
    ''' False if none does.
    ''' </summary>
    Private Function OnScreen(ByVal Location As System.Drawing.Point) As Boolean

        Dim ThisScreen As Screen
        Dim bounds As Rectangle
        For Each ThisScreen In System.Windows.Forms.Screen.AllScreens
            ' The rectangle is shifted 20 pixels up and left with its size unchanged. A point up
            ' to 20 pixels left of or above a screen still counts, while the last 20 pixels at its
            ' right and bottom do not. For a 1920 by 1080 screen at 0,0, x from -20 to 1899 and y
            ' from -20 to 1059 are accepted.
            bounds = New Rectangle(ThisScreen.Bounds.Left - 20, ThisScreen.Bounds.Top - 20, ThisScreen.Bounds.Width, ThisScreen.Bounds.Height)
            If bounds.Contains(Location) Then
                Return True
            End If
        Next
        Return False
    End Function
    Private Sub EditorialPhotoResources_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles EditorialPhotoResources.ItemClick

    End Sub

    Private Sub EditorialResources_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles EditorialResources.ItemClick
        ' Open a web browser with the URL for the selected list item

        Dim ListBar As DevExpress.XtraBars.BarListItem
        ListBar = e.Item

        ' ItemIndex picks one of five fixed pages, indexes 0 to 4, in the order of the list's
        ' entries. Any other index, including -1 when nothing is selected, opens nothing.
        Select Case ListBar.ItemIndex
            Case 0
                webCode.webBrowseURL("http://www.iptc.org")
            Case 1
                webCode.webBrowseURL("http://www.editorialphoto.com/")
            Case 2
                webCode.webBrowseURL("http://www.editorialphoto.com/resources/estimator/")
            Case 3
                webCode.webBrowseURL("http://www.nppa.org")
            Case 4
                webCode.webBrowseURL("http://www.colorado.edu/Journalism/photojournalism/captions.pdf")
        End Select
    End Sub

    Private Sub SportsResources_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles SportsResources.ItemClick
        ' Open a web browser with the URL for the selected list item

        Dim ListBar As DevExpress.XtraBars.BarListItem
        ListBar = e.Item

        ' Only index 0 has a page; other indexes do nothing.
        Select Case ListBar.ItemIndex
            Case 0
                webCode.webBrowseURL("http://www.sportsshooter.com")
        End Select
    End Sub

    Private Sub EventResources_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles EventResources.ItemClick
        ' Open a web browser with the URL for the selected list item

        Dim ListBar As DevExpress.XtraBars.BarListItem
        ListBar = e.Item

        ' Indexes 0 and 1 each open a page; any other index does nothing.
        Select Case ListBar.ItemIndex
            Case 0
                webCode.webBrowseURL("http://www.wppinow.com")
            Case 1
                webCode.webBrowseURL("http://www.rangefindermag.com/index2.tml")
        End Select

    End Sub

    Private Sub btnRecordEvent_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnRecordEvent.ItemClick
        pubImages.RecordSelected()
    End Sub

    Private Sub btnSortPriority_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSortPriority.ItemClick

        ' Resort by Priority Code
        Dim alImages As ArrayList
        Dim slImages As SortedList
        Dim iIndex As Integer
        Dim myInterface As System.Collections.IEnumerator
        Dim ctlViewItem As clImage
        Dim sKey As String
        Dim bResults As Boolean = True
        Dim sWarning As New frmWarning("SortByCatalog")

        If Not sWarning Is Nothing Then
            ' The warning dialog for "SortByCatalog" appears only while its bShow is set. Choosing
            ' Cancel abandons the sort and leaves the display unchanged.
            If sWarning.bShow = True Then
                If sWarning.ShowDialog(Me) = DialogResult.Cancel Then bResults = False
            End If
        End If

        If bResults = True Then
            Try
                ' The values are copied into an ArrayList, so sorting does not touch
                ' ImgCollection's keyed order.
                alImages = New ArrayList(pubImages.ImgCollection.Values)
                ' The wait dialog stays up during the comparer sort and is disposed in Finally
                ' even if comparePriority throws. After a logged sort failure, the list is still
                ' renumbered and displayed in whatever order it holds.
                Dim waitForm As DevExpress.Utils.WaitDialogForm = New DevExpress.Utils.WaitDialogForm("to update priorities for images." _
                   , "Checking Catalog for Priorities", New System.Drawing.Size(300, 50))
                Try
                    waitForm.AutoScale = True
                    waitForm.Show()
                    alImages.Sort(New comparePriority)
                Catch eSort As Exception
                    dpEx(eSort, "Failed to sort by priority.", False)
                Finally
                    waitForm.Dispose()
                End Try
                ' Positions restart at 1, and each image's lIndex is overwritten with its new
                ' position. The key from dpKey(iIndex) is what orders the new SortedList, so the
                ' displayed order follows the sort only through these keys.
                iIndex = 1
                slImages = New SortedList
                myInterface = alImages.GetEnumerator()
                While myInterface.MoveNext()
                    ctlViewItem = myInterface.Current
                    ctlViewItem.lIndex = iIndex
                    sKey = dpKey(iIndex)
                    dpImageAdd(slImages, ctlViewItem, sKey)
                    iIndex = iIndex + 1
                End While
                fMain.SetMainStatus("Sorting...", "", "")
                ' SortOrder is set to priority descending, and the rebuilt list goes straight to
                ' DisplayCollection starting at 0.
                pubImages.SortOrder = clImgView.SortOrderValue.SORT_PRIORITY_DESCENDING
                pubImages.DisplayCollection(slImages, 0)
            Catch ex As Exception
                dpEx(ex, "Failed to find image items", True)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Follows the same flow as the priority sort, but uses compareDateCaptured and shows no wait
    ''' dialog.
    ''' </summary>
    Private Sub btnSortCaptureDate_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSortCaptureDate.ItemClick
        ' Resort by Capture Code
        Dim alImages As ArrayList
        Dim slImages As SortedList
        Dim iIndex As Integer
        Dim myInterface As System.Collections.IEnumerator
        Dim ctlViewItem As clImage
        Dim sKey As String
        Dim bResults As Boolean = True
        Dim sWarning As New frmWarning("SortByCatalog")

        If Not sWarning Is Nothing Then
            If sWarning.bShow = True Then
                If sWarning.ShowDialog(Me) = DialogResult.Cancel Then bResults = False
            End If
        End If

        If bResults = True Then
            Try
                alImages = New ArrayList(pubImages.ImgCollection.Values)
                alImages.Sort(New compareDateCaptured)
                iIndex = 1
                slImages = New SortedList
                myInterface = alImages.GetEnumerator()
                While myInterface.MoveNext()
                    ctlViewItem = myInterface.Current
                    ctlViewItem.lIndex = iIndex
                    sKey = dpKey(iIndex)
                    dpImageAdd(slImages, ctlViewItem, sKey)
                    iIndex = iIndex + 1
                End While
                fMain.SetMainStatus("Sorting...", "", "")
                ' The rebuilt list replaces ImgCollection before SortOrder is set and the list is
                ' displayed. Later reads of the collection then see the new keys and lIndex
                ' values.
                pubImages.ImgCollection = slImages
                pubImages.SortOrder = clImgView.SortOrderValue.SORT_CAPTURE_DESCENDING
                pubImages.DisplayCollection(slImages, 0)
            Catch ex As Exception
                dpEx(ex, "Failed to find image items", True)
            End Try
        End If
    End Sub

    Friend Sub DisplayPropsForm(ByVal iTab As Integer)
        ' **************************************************************
        ' * Description:  display the property viewer and optionally a tab
        ' *   iTab = 0, 1 or 2 - valid tabs
        ' *   iTab = 3, bring up the viewer but leave as is - default
        ' **************************************************************

        Try

            ' bBackgroundDisplay is cleared before the viewer is opened.
            bBackgroundDisplay = False

            ' A new property form is created on every call, so nothing carries over from an
            ' earlier showing.
            m_ImageProperties = New frmImageProperties
            ' Failures in Init or SetTab are logged, and the dialog is still shown.
            Try
                m_ImageProperties.Init()
                m_ImageProperties.SetTab(iTab)
            Catch exProps As Exception
                dpEx(exProps, "Error initializing image property viewer.", False)
            End Try

            ' When the preview holds no valid image, a blank 100 by 100 24-bit BGR image is
            ' assigned, so the control always has an image when the dialog opens.
            If dpImaging.IsValid(m_ImageProperties.ctlImagePreview.Image) = False Then
                m_ImageProperties.ctlImagePreview.Image = New Atalasoft.Imaging.AtalaImage(100, 100, Atalasoft.Imaging.PixelFormat.Pixel24bppBgr)
            End If

            m_ImageProperties.ShowDialog(Me)
        Catch ex As Exception
            dpEx(ex, "Error launching image property viewer.", False)
        End Try

    End Sub

    Private Sub mnuDBCompact_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles mnuDBCompact.ItemClick
        ' This item and the backup and restore items below only forward to DPDB, which does the
        ' database work.
        DPDB.CompactAndRepair()
    End Sub

    Private Sub comImagePreview_MouseMovePixel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles comImagePreview.MouseMovePixel

        ' The static flag drops pixel-move events that arrive while an earlier one is still being
        ' handled.
        Static bMouseMove As Boolean = False

        ' Get out if we are already processing a MouseMovePixel Event

        If bMouseMove = True Then Exit Sub
        bMouseMove = True

        Try
            ' Only moves with no mouse button held reach the eyedropper, so dragging skips it. The
            ' GoTo leaves through Finally, which still clears the flag.
            If e Is Nothing OrElse e.Button <> MouseButtons.None Then GoTo ExitIt

            ' Sampling happens only while bPreviewOkay is set. The sender is cast to
            ' WorkspaceViewer, and the pixel coordinates are passed to dpEyeDropper.
            If bPreviewOkay Then
                If Not sender Is Nothing Then dpEyeDropper(DirectCast(sender, WorkspaceViewer), e.X, e.Y)
            End If
        Catch ex As Exception
            dpEx(ex, "Failure updating EyeDropper", False)
        Finally
            bMouseMove = False
        End Try

ExitIt:
    End Sub

    Private Sub mnuDBBackup_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles mnuDBBackup.ItemClick
        DPDB.dbBackup()

    End Sub

    Private Sub mnuDBRestore_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles mnuDBRestore.ItemClick
        DPDB.dbRestore()
    End Sub

    Private Sub btnReportEvents_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnReportEvents.ItemClick
        ' Builds the event report from every DPEvent in the XPO data layer.
        Dim rptEvents As rptEventList = New rptEventList
        Try
            Dim xpcEvents As New Xpo.XPCollection(GetType(imageDB.DPEvent))

            ' Reading Count loads the collection. An empty result shows a message instead of
            ' opening an empty preview.
            If xpcEvents.Count > 0 Then
                rptEvents.SetCollection(xpcEvents)
                rptEvents.CreateDocument()
                rptEvents.ShowPreview()
            Else
                XtraMessageBox.Show("No image events to report on.")
            End If
        Catch exReport As Exception
            dpEx(exReport, "Failure creating event report", True)
        End Try


    End Sub

End Class

End Namespace
