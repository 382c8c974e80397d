Option Explicit On

Imports DevExpress.XtraEditors
Imports DevExpress.XtraBars

Imports DigitalPro.PSUtil.PS

Imports Atalasoft.Imaging.WinControls
Imports Atalasoft.Imaging
Imports Atalasoft.Imaging.ImageProcessing
Imports Atalasoft.Imaging.ImageProcessing.Adjustments
Imports Atalasoft.Imaging.ImageProcessing.Transforms
Imports DigitalPro.dpImaging

Namespace DigitalPro
Partial Friend Class frmImagePreview
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' lCurImage is a position in previewCollection, not the image's lIndex. lCurImageIndex holds
    ''' tCurrentImage.lIndex.
    ''' </summary>
    Private lCurImage, lCurImageIndex As Integer
    Private bSelectedMode As Boolean
    ''' <summary>
    ''' Positions in this SortedList follow key order. lCurImage indexes it through
    ''' GetByIndex/GetKey, and Remove shifts later positions down by one.
    ''' </summary>
    Dim previewCollection As New SortedList
    Private bIgnoreNextClick As Boolean
    Private bIgnorePreviousClick As Boolean
    ''' <summary>
    ''' When on, NextImage wraps from the last image to the first instead of stopping.
    ''' </summary>
    Private bTimer As Boolean ' Is the timer on (slide show timer)
    Private bFullscreen As Boolean
    Private pCacheImage As Integer
    Private cCacheImageName As String

    Private tCurrentImage As clImage
    Private Zoomed As Boolean = False

    ''' <summary>
    ''' Longest wait in ms for the background loader to signal that it has finished the wanted
    ''' image.
    ''' </summary>
    Const dp_BACKGROUND_LOAD_DELAY As Integer = 5000        ' Time to look for a loader to be working 
    Private DP_PREVIEW_REGISTRY_PATH As String = "Software\Example Imaging\DigitalPro\PreviewLayout402\"

    Const DP_KEEPER_TEXT As String = "Keeper: "

    ' Image for comparison
    Private tComparisonImage As clImage

    Const DP_SLIDESHOWCAPTION_TEXT As String = "Slideshow: "

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Zoom state is reset before the Nothing check, so even a Nothing image clears the zoom
    ''' button.
    ''' </summary>
    Private Sub previewDisplayImage(ByVal tmpImage As clImage, ByVal tmpPreview As WorkspaceViewer)
        Dim lError As Integer
        Dim ourDisplay As DisplayInfo
        Dim ourWS As New dpWorkspace
        Dim bLoaded As Boolean

        '-------------------------------------------------------------------------------
        'Purpose: Displays the image in the picture control

        Zoomed = False
        btnZoomActual.Down = False
        btnZoomActual.Caption = "Zoom"

        ' Make sure we have an image
        If tmpImage Is Nothing Then Exit Sub

        Try

            ' Always fit image to form
            ctlImageViewer.AutoZoom = AutoZoomMode.ShrinkOnly

            Cursor.Current = Cursors.WaitCursor
            dpLog("Begin display image for: ", tmpImage.sFullPath, True)

            ' Make sure we have meta data loaded
            tmpImage.MetaLoad(DP.DPDB.dbSession)

            ourDisplay = New DisplayInfo

            ourDisplay.outputType = "Monitor"

            If dpIsTEST() Then dpLog("Begin getimagecurrent check image for: ", tmpImage.sFullPath, True)

            If Background.backGetImageCurrent Is Nothing OrElse Background.backGetImageCurrent <> tmpImage.sFullPath Then

                bLoaded = False

                ' We have to get a lock, since we are getting the actual preview image from the cache ...
                If Me Is resCode.fMain.fImagePreview AndAlso Background.backGetImageDesired = tmpImage.sFullPath Then
                    ' Reset before waiting so that a signal left over from an earlier load cannot
                    ' end this wait early.
                    Background.zBackLoaded.Reset()
                    If dpIsTEST() Then dpLog("Begin wait one for: ", tmpImage.sFullPath, True)

                    bLoaded = Background.zBackLoaded.WaitOne(dp_BACKGROUND_LOAD_DELAY, False)


                    ' Re-set the event!
                    Background.zBackLoaded.Reset()

                    If dpIsTEST() Then dpLog("After returned: " & bLoaded.ToString & " from wait one for: ", tmpImage.sFullPath, True)

                    ' A signal only means the loader finished some image. It may have finished a
                    ' different path, so the current path must still match before the cached
                    ' bitmap is used.
                    If bLoaded AndAlso Background.backGetImageCurrent = tmpImage.sFullPath Then
                        bLoaded = True
                    Else
                        bLoaded = False
                        If dpIsTEST() Then dpLog("Failed wait test with current: " & Background.backGetImageCurrent & " and desired: " & tmpImage.sFullPath)
                    End If

                End If

                If Not bLoaded Then

                    ' Load image
                    If dpIsTEST() Then dpLog("About to Load image: ", tmpImage.sFullPath, True)

                    ' dp_show files are handed to RunFile and dp_ignore files are skipped. Both
                    ' leave the viewer showing its previous image.
                    Select Case dpImaging.IsImageFile(tmpImage.sFullPath)
                        Case dpImaging.eImageType.dp_image
                            lError = tmpImage.LoadFile(ourWS, , dpImaging.imageType.dp_proof, ourDisplay)
                            If dpIsTEST() Then dpLog("After Load image: ", tmpImage.sFullPath, True)
                            If lError <> 0 Then
                                dpError("Loading Slideshow image: " & tmpImage.sFullPath & ", code: " & CStr(lError))
                                Exit Sub
                            End If
                        Case dpImaging.eImageType.dp_show
                            RunFile(tmpImage.sFullPath)
                            Exit Sub
                        Case dpImaging.eImageType.dp_ignore
                            Exit Sub
                    End Select

                    ' Display
                    Try

                        If dpImaging.IsValid(ourWS.Image) Then tmpPreview.Image = ourWS.ImageClone

                        If Not dpImaging.IsValid(tmpPreview.Image) Then dpLog("ERROR with TMP PREVIEW AFTER CLONE", "", True)

                    Catch ex As System.Exception
                        ' Error loading image
                        ' Make it sRGB internally
                        If ourWS.Image.ColorProfile Is Nothing Then
                            ' Retried only when the image has no colour profile. If it has one,
                            ' the failure is swallowed and the viewer keeps its previous image.
                            ourWS.AssignSRGB(False)
                            tmpPreview.Image = ourWS.ImageClone
                        End If
                    End Try

                Else

                    ' Set the cache image
                    If dpIsTEST() Then dpLog("About to set cache image: ", tmpImage.sFullPath, True)

                    ' The cached bitmap is forced to sRGB before it is shown.
                    backGetImageBitmap.AssignSRGB()
                    tmpPreview.Image = backGetImageBitmap().ImageClone

                End If

            Else
                ' Use the image from the background load
                If dpIsTEST() Then dpLog("About to call 2nd cache image: ", tmpImage.sFullPath, True)
                Dim BackImage As AtalaImage

                BackImage = backGetImageBitmap.Image

                ' If the background image is missing or invalid, the image is loaded from disk
                ' instead.
                If Not BackImage Is Nothing AndAlso dpImaging.IsValid(BackImage) Then
                    ' Display
                    Try
                        tmpPreview.Image = CType(BackImage.Clone, AtalaImage)
                    Catch ex As System.Exception
                        dpEx(ex, "Can't update from background load of: " & tmpImage.sFullPath)
                    End Try
                    tmpPreview.Visible = True
                    tmpPreview.Refresh()
                Else
                    ' Load image
                    lError = tmpImage.LoadFile(ourWS, , dpImaging.imageType.dp_proof, ourDisplay)

                    tmpPreview.Image = ourWS.ImageClone
                End If

            End If

            ' lCurImage is -1 only briefly, while NextImage wraps the slideshow.
            If lCurImage >= 0 Then

                If dpIsTEST() Then dpLog("About to call SelectImage", "", True)

                frmMain.pubImages.SelectImage(tmpImage, True, True)
            End If


            ' Runs after display so that the status colour and the select button match the image
            ' now shown.
            PaintSelected(tmpImage)

            SetSlideshowImageCaption()

        Catch ex As System.Exception
            dpEx(ex, "Loading Slideshow Image: " & tmpImage.sFullPath)
        Finally
            Cursor.Current = Cursors.Default
        End Try

        Exit Sub

    End Sub
    ''' <summary>
    ''' previewDrawSelected gives an HTML colour for the priority. The select button is shown down
    ''' for any priority 1 to 9 and up for 0.
    ''' </summary>
    Private Sub PaintSelected(ByVal tImage As clImage)


        Dim sColorCode As String
        Dim ourColor As Color

        sColorCode = ColorTranslator.ToHtml(previewDrawSelected(tImage.lPriority))

        ' Save the color of the image for later
        ourColor = ColorTranslator.FromHtml(sColorCode)

        ' Paint the rest of the window with an "average" color
        dpLog("Finished drawing selected for: ", tImage.sFullPath, True)

        barMGR.StatusBar.Appearance.BackColor = ourColor

        ' VB Static locals in an instance method are kept per form instance, so the app setting is
        ' read once for each form.
        Static bPaintBG As Boolean = False

        ' Lookup if we should be painting the background in the aux viewer
        Dim blit_preview_background As String()
        Static blit_preview_background_checked As Boolean = False

        ' Got it already?
        If Not blit_preview_background_checked Then
            blit_preview_background = System.Configuration.ConfigurationSettings.AppSettings.GetValues("paint_preview_background")

            ' Only the exact text "True" turns background painting on. A missing value, "False" or
            ' any other text leaves it off. The GoTo skips the "False" test.
            If blit_preview_background Is Nothing OrElse blit_preview_background(0) Is Nothing Then
                ' Nothing did not display
            ElseIf blit_preview_background(0) = "True" Then
                bPaintBG = True
                GoTo got_paint
            End If

            If blit_preview_background IsNot Nothing AndAlso blit_preview_background(0) = "False" Then
                bPaintBG = False
            End If

got_paint:
            blit_preview_background_checked = True
        End If

        If bPaintBG Then
            ctlImageViewer.BackColor = ourColor
        End If


        sbPriorityColor.EditValue = ourColor

        If tImage.lPriority <> 0 Then
            btnBarSelect.Down = True
        Else
            btnBarSelect.Down = False
        End If


    End Sub

    ''' <summary>
    ''' lAmount is 90 for right, or -90/270 for left. Any other value skips the viewer rotation but
    ''' still rotates the preview file and writes the rotation tag.
    ''' </summary>
    Private Sub previewRotate(ByVal lAmount As Integer)
        '-------------------------------------------------------------------------------
        'Purpose: Rotates the image in the picture control and in the database

        Dim lErr As Integer
        Dim ourImage As clImage = Nothing

        Dim sCurRot As String
        Dim imagefile As String
        Dim lValue As Integer
        Dim sValue As String
        ' Rotate the displayed image
        Try

            Select Case lAmount

                Case 90
                    Me.ctlImageViewer.ApplyCommand(New RotateCommand(90))
                Case -90, 270
                    Me.ctlImageViewer.ApplyCommand(New RotateCommand(-90))
            End Select

            ' If this lookup throws, ourImage stays Nothing. The second Try then fails on its
            ' first use and is ignored, so nothing is written.
            ourImage = CType(previewCollection.Item(previewCollection.GetKey(lCurImage)), clImage)

            If ourImage Is Nothing Then
                Exit Sub
            End If

            ' Make sure we are current with meta data
            ourImage.MetaLoad(DP.DPDB.dbSession)

        Catch
            ' Ignore ... probably not file in view
        End Try

        Try
            ' 106.6.5.06 - Rotate the preview file too!
            imagefile = PreviewPath(ourImage.sFullPath)

            If Not imagefile = "" Then
                If System.IO.File.Exists(imagefile) Then
                    Try
                        dpImaging.FileRotate(imagefile, lAmount, gPreviewFormat, 70)

                    Catch ex As System.Exception
                        ' We should delete the preview file?
                        lErr = -10
                    End Try
                End If
            End If

            ' lErr is nonzero only when rotating the preview file threw. The tag is then not
            ' written, but the other viewers below are still told to rotate.
            If lErr Then
                ' Error
                ' obviously, if it can't make a thumbnail there's
                ' something wrong
                ' as tempting as it would be to put a stack of 1000 message boxes putting
                ' up errors when you have a corrupt image file, because this is probably the
                ' 5th message box and not everyone would continue then you check Number so
                ' it only puts up a single error message.
                DevExpress.XtraEditors.XtraMessageBox.Show("Error saving rotated preview: " & imagefile)
            Else

                ' Find the current rotation value
                If lAmount = -90 Then
                    ' Record rotating left (a neg amount)
                    If ourImage.Meta.Rotation = -90 Or ourImage.Meta.Rotation = 270 Then
                        ' last known rotation was -90, go back to original position (0)
                        sCurRot = "0"
                    Else
                        ' last known rotation to left positive
                        sCurRot = Str(ourImage.Meta.Rotation + 90)
                    End If
                Else
                    ' this move to the right (positive value)
                    If ourImage.Meta.Rotation = -90 Or ourImage.Meta.Rotation = 270 Then
                        ' last known rotation to left was -90, go back to 180
                        sCurRot = "180"
                    Else
                        ' last know rotation to the right positive
                        sCurRot = Str(ourImage.Meta.Rotation - 90)
                    End If
                End If

                ' Save setting to Database and summary file
                lValue = CInt(Val(sCurRot))
                sValue = ""
                ourImage.WriteTag(dpImgTags.TAG_ORIENTATION, lValue, sValue, True)
            End If

            ' Let any other viewers know
            frmMain.pubImages.RotateAllDisplayed(ourImage, dpKey(ourImage.lIndex), lAmount)

        Catch
            ' Ignore ... probably not file in view
        End Try
    End Sub

    Private Sub btnZoom_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        '-------------------------------------------------------------------------------
        'Purpose: If zoom is on then set cursor to zoom do zoom
        'and switch icon

        Const lNormalZoom As Integer = 600

        'Determine zoom factor and set zoom
        Static lZoom As Short
        Dim lZoomLevel As Integer

        'Toggle zoom mode
        If lZoom = 0 Then
            'Zoom on so turn off
            lZoom = 1

        Else
            'Zoom off so turn on
            'Get Zoom Level
            lZoomLevel = CInt(GetSetting(SPLicense.RegName, "Settings", "MagGlassZoom", Format(lNormalZoom)))
            lZoom = 0

        End If


    End Sub

    Private Sub ctlImageTimer_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ctlImageTimer.Tick
        ' Per-form flag that skips a Tick arriving while NextImage is still running. NextImage can
        ' show message boxes, which let further Ticks through.
        Static bTimerBusy As Boolean

        If bTimerBusy Then

        Else
            bTimerBusy = True

            NextImage()

            bTimerBusy = False
        End If

    End Sub

    ''' <summary>
    ''' KeyPreview is set in the designer, so this handler sees keys before the child controls do.
    ''' </summary>
    Private Sub frmImagePreview_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        '-------------------------------------------------------------------------------
        'Purpose: Intercepts certain keys for our use
        'Modifiers are used to control rotate direction
        Dim KeyCode As Integer
        Dim Shift As Integer = CInt(eventArgs.KeyData) \ &H10000
        KeyCode = eventArgs.KeyCode

        Try

            ' Same keys on each preview layout

            Select Case KeyCode

                Case System.Windows.Forms.Keys.N, System.Windows.Forms.Keys.PageDown, Keys.Down, Keys.Right
                    'Next image
                    NextImage()
                    eventArgs.Handled = True

                Case System.Windows.Forms.Keys.P, System.Windows.Forms.Keys.PageUp, Keys.Up, Keys.Left
                    'Previous image
                    PreviousImage()
                    eventArgs.Handled = True

                Case System.Windows.Forms.Keys.R
                    ' Calls the handler directly. It needs btnBarRotate to have at least one link,
                    ' which the button bar and the popup menu provide. R always rotates left.
                    btnBarRotate_ItemClick(btnBarRotate, New DevExpress.XtraBars.ItemClickEventArgs(btnBarRotate, btnBarRotate.Links.Item(0)))
                    eventArgs.Handled = True

                Case System.Windows.Forms.Keys.Delete
                    btnBarDelete_ItemClick(btnBarDelete, New DevExpress.XtraBars.ItemClickEventArgs(btnBarDelete, btnBarDelete.Links.Item(0)))
                    eventArgs.Handled = True

                Case System.Windows.Forms.Keys.S
                    ' Do select of either image being previewed if the image
                    ' is selected.

                    If ctlCompareViewer.Focused Then
                        ' Do not do anything ... do normal key handling
                        eventArgs.Handled = False
                    Else
                        Dim ourColor As Color
                        ' oImmediateImage is shared state. Each handler sets it from the current
                        ' position before use.
                        oImmediateImage = CType(previewCollection.Item(previewCollection.GetKey(lCurImage)), clImage)
                        ourColor = New Color

                        If oImmediateImage Is Nothing Then
                            ' Nothing to select
                            Exit Sub
                        End If

                        If Not btnBarSelect.Down Then
                            If Not oImmediateImage Is Nothing Then
                                ' S toggles only between priority 5 and 0. Any nonzero priority
                                ' shows the button down, so S clears it to 0.
                                btnBarSelect.Down = True
                                oImmediateImage.MakePriority(5)
                                PaintSelected(oImmediateImage)

                            End If
                        Else
                            btnBarSelect.Down = False
                            oImmediateImage.MakePriority(0)
                            PaintSelected(oImmediateImage)
                        End If

                        oImmediateImage = Nothing
                        eventArgs.Handled = True
                    End If

                Case System.Windows.Forms.Keys.Escape

                    If WindowState = FormWindowState.Maximized Then
                        ' SetTimer(False) always shows its message, even when no slideshow timer
                        ' was running.
                        SetTimer(False)
                        Fullscreen(False)
                    Else
                        Me.Close()
                    End If
                    eventArgs.Handled = True


                Case System.Windows.Forms.Keys.F
                    Fullscreen(True)
                    eventArgs.Handled = True

                Case System.Windows.Forms.Keys.T
                    If Not bTimer Then
                        SetTimer(True)
                    Else
                        SetTimer(False)
                    End If
                    eventArgs.Handled = True

                Case System.Windows.Forms.Keys.E
                    If eventArgs.Control Then
                        oImmediateImage = CType(previewCollection.Item(previewCollection.GetKey(lCurImage)), clImage)
                        If oImmediateImage Is Nothing Then
                            ' Nothing to edit
                            eventArgs.Handled = True
                            Exit Sub
                        End If

                        ' Ctrl+E calls Edit(). Ctrl+Shift+E calls Edit("", True). E without Ctrl
                        ' does nothing but is still marked handled.
                        If eventArgs.Shift Then
                            oImmediateImage.Edit("", True)
                        Else
                            oImmediateImage.Edit()
                        End If
                    End If
                    eventArgs.Handled = True

                Case System.Windows.Forms.Keys.Z
                    oImmediateImage = CType(previewCollection.Item(previewCollection.GetKey(lCurImage)), clImage)
                    If oImmediateImage Is Nothing Then
                        ' Nothing to edit
                        eventArgs.Handled = True
                        Exit Sub
                    End If
                    ' Toggle Zoom
                    Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

                    ZoomToActual()
                    btnZoomActual.Caption = "Unzoom"
                    Zoomed = True

                    Me.Cursor = System.Windows.Forms.Cursors.Default

            End Select

        Catch ex As System.Exception

            Me.Cursor = System.Windows.Forms.Cursors.Default
            dpEx(ex, "Error handling keydown in preview form")

        End Try

    End Sub

    ''' <summary>
    ''' The caller must set oImmediateImage first. The dp_true image is shown at zoom 1.0 with the
    ''' panner, replacing the magnifier. A nonzero load result leaves the viewer unchanged.
    ''' </summary>
    Private Sub ZoomToActual()
        Dim result As Integer
        Dim ourDisplay As DisplayInfo

        ' Zoom to actual pixels
        ourDisplay = New DisplayInfo
        Dim tWS As New dpWorkspace

        result = oImmediateImage.LoadFile(tWS, , dpImaging.imageType.dp_true, ourDisplay)

        If result = 0 Then

            ' Load the image into the workspace
            ctlImageViewer.AutoZoom = False
            ctlImageViewer.MouseTool = MouseToolType.Panner

            ctlImageViewer.Image = tWS.Image

            ctlImageViewer.Zoom = 1.0#
            ctlImageViewer.Centered = True

        End If

        Dim tWSC As New dpWorkspace

        ' The comparison viewer is reloaded only while it is visible and a keeper exists. It loads
        ' dp_sample, not dp_true.
        If Not tComparisonImage Is Nothing AndAlso ctlCompareViewer.Visible Then

            result = tComparisonImage.LoadFile(tWSC, , dpImaging.imageType.dp_sample, ourDisplay)

            If result = 0 Then

                ' Load the image into the workspace
                ctlCompareViewer.AutoZoom = False
                ctlCompareViewer.MouseTool = MouseToolType.Panner

                ctlCompareViewer.Image = tWSC.Image

                ctlCompareViewer.Zoom = 1.0#
                ctlCompareViewer.Centered = True

            End If
        End If
    End Sub


    ''' <summary>
    ''' The bar layout is restored before the window position. A layout failure is logged and does
    ''' not stop the rest of Init.
    ''' </summary>
    Public Sub Init()
        Dim FontSetting As String
        '-------------------------------------------------------------------------------
        'Purpose: Initializes preview window, load preferred window position, size
        '         and sets the timer interval
        '         and paints selected images
        Try

            ' Show all skins - fixing the layout ...
            AllowFormSkin = True

            Try
                barMGR.RestoreFromRegistry(DP_PREVIEW_REGISTRY_PATH)
                Call SetSkin()

            Catch ex As System.Exception
                dpEx(ex, "Failed to load preview layout")
            End Try

            ' Set winodw location
            Call LoadWindowPosition(Me)


            ' Status Bar
            sbStatus.Manager = barMGR
            sbStatus.Visible = True

            ' Load the priority caption from priorities
            btnPriority0.Caption = "Clear - " & CType(DP.DPDB.priorities.Object(0), imageDB.Priority).Label

            btnPriority1.Caption = "1 - " & CType(DP.DPDB.priorities.Object(1), imageDB.Priority).Label
            btnPriority2.Caption = "2 - " & CType(DP.DPDB.priorities.Object(2), imageDB.Priority).Label
            btnPriority3.Caption = "3 - " & CType(DP.DPDB.priorities.Object(3), imageDB.Priority).Label
            btnPriority4.Caption = "4 - " & CType(DP.DPDB.priorities.Object(4), imageDB.Priority).Label
            btnPriority5.Caption = "5 - " & CType(DP.DPDB.priorities.Object(5), imageDB.Priority).Label

            btnPriority6.Caption = "6 - " & CType(DP.DPDB.priorities.Object(6), imageDB.Priority).Label
            btnPriority7.Caption = "7 - " & CType(DP.DPDB.priorities.Object(7), imageDB.Priority).Label
            btnPriority8.Caption = "8 - " & CType(DP.DPDB.priorities.Object(8), imageDB.Priority).Label
            btnPriority9.Caption = "9 - " & CType(DP.DPDB.priorities.Object(9), imageDB.Priority).Label

            ' Set labels in menus and buttons according to the registery settings
            Try
                btnEditEditor1.Caption = GetEditorName(1)
                btnEditEditor2.Caption = GetEditorName(2)
                btnEditEditor3.Caption = GetEditorName(3)
                btnEditEditor4.Caption = GetEditorName(4)
                ' Raw editor buttons show the same names as the normal editors 1 to 4.
                btnEditRawEditor1.Caption = GetEditorName(1)
                btnEditRawEditor2.Caption = GetEditorName(2)
                btnEditRawEditor3.Caption = GetEditorName(3)
                btnEditRawEditor4.Caption = GetEditorName(4)
            Catch ex As System.Exception
                dpEx(ex, "Failed to set editor names")
            End Try

            ' Color correct the display appropriately
            Select Case dpSettings_Renamed.sColorCorrect

                Case "Off"
                    ' No color correction
                    ctlImageViewer.ColorManage = False
                Case "ICC"
                    ' Color Correct with ICC profile
                    ctlImageViewer.ColorManage = True
                ' "ICC" and "Proof" both only turn on colour management here.
                Case "Proof"
                    ' Color correct with proof printer emulation
                    ctlImageViewer.ColorManage = True
                Case Else
                    ctlImageViewer.ColorManage = False
            End Select

            'topmost
            Me.TopMost = False

            ' Set the magnifier
            Try
                SetMagnifier(ctlImageViewer)
                SetMagnifier(ctlCompareViewer)
            Catch ex As System.Exception
                dpEx(ex, "Error setting magnifier")
            End Try

            ' Comparison starts hidden. btnCompare shows the second panel.
            ctlSplitContainer.PanelVisibility = DevExpress.XtraEditors.SplitPanelVisibility.Panel1

            ' Show that this form is modal
            DP.dpSetModal(True)

        Catch ex As System.Exception
            dpEx(ex, "Error loading image previewer", True)
        End Try


    End Sub

    ''' <summary>
    ''' MagGlassZoom is stored as a percent. Values outside 100 to 2000 fall back to 600, which
    ''' gives a zoom of 6.0. For example, 250 gives 2.5. This also puts the magnifier tool back,
    ''' undoing the panner set by ZoomToActual.
    ''' </summary>
    Private Sub SetMagnifier(ByVal myViewer As WorkspaceViewer)
        Dim tmp_magglasszoom As Integer
        ' Setup Mag Glass
        tmp_magglasszoom = CInt(Val(GetSetting(SPLicense.RegName, "Settings", "MagGlassZoom", Format(600))))
        If tmp_magglasszoom < 100 Or tmp_magglasszoom > 2000 Then
            tmp_magglasszoom = 600
        End If

        ' This size replaces the magnifier sizes set in the designer for both viewers.
        myViewer.Magnifier.Size = New Size(300, 200)
        myViewer.Magnifier.Zoom = (tmp_magglasszoom / 100)
        myViewer.MouseTool = MouseToolType.Magnifier

    End Sub

    Friend Sub Launch()
        Dim tmpImage As clImage
        Dim keyRef As String
        Dim lError As Integer
        Dim StartImage As Integer
        Dim lWidth, lHeight As Integer
        Dim wState As System.Windows.Forms.FormWindowState
        Dim tmpWidth, tmpHeight As Integer
        '-------------------------------------------------------------------------------
        'Purpose: Show Preview, primes slideshow starting pos
        'if images selected then run only those
        'if none selected then start with first image
        'setting the sort key appropriately
        'run the selected ones only

        Try

            If previewCollection.Count > 0 Then
                previewCollection.Clear()
            End If

            'Get selected images

            SyncLock frmMain.pubImages.ImgList
                previewCollection.Clear()
                Select Case frmMain.pubImages.ImgList.NumSelectedCells
                    Case 0  'No images selected
                        ' An empty grid makes GetCellUserData(0) fail. The outer Catch reports it
                        ' and the form is never shown.
                        keyRef = dpKey(frmMain.pubImages.ImgList.GetCellUserData(0))
                        StartImage = 0
                        'Make slideshow from everything
                        frmMain.pubImages.GetAll(previewCollection)

                        ' Nothing selected so give everything
                        bSelectedMode = False


                    Case 1  'One images selected

                        'Start the slideshow with this one, but show all
                        keyRef = dpKey(frmMain.pubImages.ImgList.GetCellUserData(frmMain.pubImages.ImgList.FirstSelectedCell))
                        ' lCurImage becomes the grid cell position. Next and previous then land on
                        ' the right images only while the grid order matches the key order of
                        ' previewCollection.
                        StartImage = frmMain.pubImages.ImgList.FirstSelectedCell
                        frmMain.pubImages.GetAll(previewCollection)
                        bSelectedMode = False

                    Case Else   'More than one selected

                        'Only show selected ones
                        keyRef = dpKey(frmMain.pubImages.ImgList.GetCellUserData(frmMain.pubImages.ImgList.FirstSelectedCell))
                        ' With several images selected, only the selected ones are in the
                        ' collection, so the walk starts at position 0 rather than at the first
                        ' selected cell.
                        StartImage = 0
                        frmMain.pubImages.GetSelected(previewCollection)
                        'We have to set the count of selected images (affects next/prev logic)
                        bSelectedMode = True
                End Select
            End SyncLock

            'Get the image
            tCurrentImage = CType(previewCollection(keyRef), clImage)

            'Make sure we got the correct one
            If tCurrentImage Is Nothing Then
                dpLog("Unable to display image preview")
                Exit Sub
            End If

            'Store index
            lCurImage = StartImage

            'Load this image into picture and set form caption

            previewDisplayImage(tCurrentImage, ctlImageViewer)
            previewSetStatus(tCurrentImage)

            ' Set ID of image to get image from cache
            Try
                If previewCollection.Count > StartImage Then

                    tmpImage = CType(previewCollection.GetByIndex(StartImage), clImage)

                    If lError = 0 Then
                        pCacheImage = StartImage + 1
                    End If
                End If

            Catch ex As System.Exception
                ' Get out of load of image into cache until we create again
            End Try

            lWidth = Me.Width
            lHeight = Me.Height

            If Me.Width <> lWidth Or Me.Height <> lHeight Then
                Me.Width = lWidth
                Me.Height = lHeight

            End If


            wState = Me.WindowState

            ' A minimized form is restored before it is brought forward and shown.
            If wState = FormWindowState.Minimized Then
                Me.WindowState = FormWindowState.Normal
            End If

            Me.BringToFront()
            Me.Activate()

            Me.Show()

        Catch ex As System.Exception
            dpEx(ex, "Launching image preview", True)
        End Try

    End Sub

    Private Sub previewSetStatus(ByVal ourImage As clImage)
        '-------------------------------------------------------------------------------
        'Purpose: Sets the window caption for current image in picviewer
        'and write exif info in status bar
        Dim lResult As Integer
        Dim sExifInfo As String
        Dim lCount As Integer

        Try

            lResult = ourImage.MetaLoad(DP.DPDB.dbSession)
            If lResult = 0 Then
                sExifInfo = exifShowInfo(ourImage.Meta)
            Else
                sExifInfo = "No shooting data found"
            End If

            lCount = previewCollection.Count
            'Set window caption
            Me.Text = ("Viewing: " & ourImage.sTitle & ", # " & Trim(Str(lCurImage + 1)) & " of " & Trim(Str(lCount)))

            sbImageInfo.Caption = (sExifInfo)

        Catch ex As System.Exception

            dpEx(ex, "Setting status in image preview", True)

        End Try


    End Sub

    ''' <summary>
    ''' Full screen hides both bars and removes the border. Normal mode makes the form sizable
    ''' again.
    ''' </summary>
    Friend Sub Fullscreen(ByRef bOn As Boolean)
        '-------------------------------------------------------------------------------
        'Purpose: Switches between maximized and normal state
        If bOn Then

            ' Full screen 
            Me.FormBorderStyle = FormBorderStyle.None
            Me.WindowState = FormWindowState.Maximized
            bFullscreen = True

            ' Turn off status bar
            sbStatus.Visible = False
            barButtons.Visible = False
        Else
            ' Not full screen
            Me.FormBorderStyle = FormBorderStyle.Sizable
            Me.WindowState = FormWindowState.Normal

            ' Turn on status bar
            sbStatus.Visible = True
            barButtons.Visible = True
            bFullscreen = False
        End If
    End Sub

    ''' <summary>
    ''' The setting is stored in seconds with a default of 10. For example, 10 gives an Interval of
    ''' 10000 ms. Enabled is set before Interval, and a stored value of 0 or less is not accepted by
    ''' Timer.Interval and throws.
    ''' </summary>
    Friend Sub SetTimer(ByRef bOn As Boolean)
        '-------------------------------------------------------------------------------
        'Purpose: Turns timer on and off and sets interval

        Dim lTimerInteval As Integer
        lTimerInteval = CInt(Val(GetSetting(DP.SPLicense.RegName, "Settings", "SlideshowTimerAdvance", DP_DEFAULT_SLIDESHOW_TIMER_ADVANCE.ToString)))

        If bOn Then
            DevExpress.XtraEditors.XtraMessageBox.Show("Turning auto-display timer on. Interval is " & Str(lTimerInteval) & " seconds per image.")
            bTimer = True
            ctlImageTimer.Enabled = True
            ctlImageTimer.Interval = lTimerInteval * 1000
        Else
            DevExpress.XtraEditors.XtraMessageBox.Show("Turning auto-display timer off.")
            bTimer = False
            ctlImageTimer.Enabled = False
        End If
    End Sub

    Private Sub btnBarDelete_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnBarDelete.ItemClick
        Dim ourImage As Object
        Dim ourSortedDeleteList As New SortedList
        Dim ourNextImage As clImage

        '-------------------------------------------------------------------------------
        'Purpose: Deletes the gb.image
        'while keeping track of current index and erasing it
        'from the collection and listbox, then
        'recalculating for available images
        'selected or all and reloading

        Try
            dpCursorWait()

            ourImage = CType(previewCollection.GetByIndex(lCurImage), clImage)

            dpImageAdd(ourSortedDeleteList, ourImage, CStr(previewCollection.GetKey(lCurImage)))

            ' DeleteCollection returns True on failure. In that case the collection and the
            ' position are left untouched.
            If frmMain.pubImages.DeleteCollection(ourSortedDeleteList, DP.dpSettings_Renamed.bUseRecycleBin) Then
                ' Something went wrong with delete, so get out
                Exit Sub
            End If


            ' Remove image from preview collection
            ' WARNING: Next can be called by user before our form gets killed and land us in the previewdisplay event 
            ' mouse up or long keypress ...
            previewCollection.Remove(previewCollection.GetKey(lCurImage))

            'Adjust image position index, if len(histarray)=0 then we wont get here
            If lCurImage <= (previewCollection.Count - 1) Then

                ' Display the next image that slides into the slot
                ' So you can hit delete and watch the next one come up
                ' Preloading the next image by checking the caching count is hard to do here
                ' and is more handled in the next image logic...
                If previewCollection.ContainsKey(previewCollection.GetKey(lCurImage)) Then
                    tCurrentImage = CType(previewCollection.Item(previewCollection.GetKey(lCurImage)), clImage)

                    If previewCollection.Count > (lCurImage + 1) Then
                        ourNextImage = CType(previewCollection.Item(previewCollection.GetKey(lCurImage + 1)), clImage)
                    Else
                        ourNextImage = Nothing
                    End If
                    lCurImageIndex = tCurrentImage.lIndex

                    previewDisplayImage(tCurrentImage, ctlImageViewer)
                    previewSetStatus(tCurrentImage)

                End If

                If ourNextImage Is Nothing Then

                    ' Go get the next image in the cache line it right up if it is there ...

                Else

                    Dim sTmp As String

                    sTmp = ourNextImage.sFullPath

                    ' Don't mess with the cache if we are loading the same image or none at all
                    If sTmp = "" OrElse cCacheImageName = sTmp Then

                    Else

                        ' Same prefetch rule as NextImage. Only the main preview form starts a
                        ' background load, and only for a new, non-empty path.
                        If Me Is resCode.fMain.fImagePreview Then
                            ' Load / kick off background thread
                            backgroundCreateLoadImageThread(cCacheImageName, sTmp)
                        End If
                        ourNextImage = Nothing
                    End If
                End If

            Else
                'ok at last item in list
                DevExpress.XtraEditors.XtraMessageBox.Show("Last image in slideshow")
                Me.Close()
            End If
        Catch ex As System.Exception
            dpEx(ex, "Error Deleting Image")
        Finally
            dpCursorNormal()
            ourSortedDeleteList = Nothing
        End Try


    End Sub

    Private Sub btnBarRotate_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnBarRotate.ItemClick

        previewRotate(-90)
    End Sub

    Private Sub btnBarRotateRight_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnBarRotateRight.ItemClick
        previewRotate(90)
    End Sub

    Private Sub btnStartSlideshow_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnStartSlideshow.ItemClick
        'Go full screen and start the timer

        Fullscreen(True)
        SetTimer(True)

    End Sub

    Private Sub btnPriority0_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnPriority5.ItemClick, btnPriority4.ItemClick, btnPriority3.ItemClick, btnPriority2.ItemClick, btnPriority1.ItemClick, btnPriority0.ItemClick, btnPriority6.ItemClick, btnPriority7.ItemClick, btnPriority8.ItemClick, btnPriority9.ItemClick
        Dim lPriority As Integer
        Dim ourColor As Color
        ourColor = New Color
        Try

            oImmediateImage = CType(previewCollection.Item(previewCollection.GetKey(lCurImage)), clImage)

            ' Tags 0 to 5 are Integers and tags "6" to "9" are Strings. CShort accepts both, and a
            ' non-numeric tag throws into the Catch below.
            lPriority = CShort(e.Item.Tag)

            ' Make sure priority is valid
            If oImmediateImage Is Nothing Then
                ' Nothing to select

                ' Have to mark it
                frmMain.pubImages.TagSelected(lPriority)

            Else
                ' Mark the preview image (make this mor generic)
                oImmediateImage.MakePriority(lPriority)

                PaintSelected(oImmediateImage)
            End If

        Catch ex As System.Exception

            dpEx(ex, "In Priority set via Button")

        End Try
    End Sub

    ''' <summary>
    ''' Stops at the first image and never wraps, even with the timer on. It prefetches the image
    ''' before the new current one.
    ''' </summary>
    Private Sub PreviousImage()
        'Purpose: Displays the image before the current one
        'depends on slideshow selected or full collection
        Dim ourPrevImage As clImage

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        Dim lImageMax As Integer

        lImageMax = previewCollection.Count

        'Adjust image position index
        If lCurImage > 0 Then
            lCurImage -= 1


            'Should always be OK, but just in case
            If previewCollection.GetByIndex(lCurImage) Is Nothing = False Then

                ' Get the next image to display
                tCurrentImage = CType(previewCollection.GetByIndex(lCurImage), clImage)


                ' Look for the next image for cache after this one is displayed
                If 0 < lCurImage Then
                    ourPrevImage = CType(previewCollection.Item(previewCollection.GetKey(lCurImage - 1)), clImage)
                End If

                lCurImageIndex = tCurrentImage.lIndex

                ' Display it
                previewDisplayImage(tCurrentImage, ctlImageViewer)

                ' Set Status in the status bar
                previewSetStatus(tCurrentImage)

            Else
                'Trap Else

            End If

        Else
            ' We are at the first image
        End If

        ' Delayed Load of image in the preview cache or using the threaded loader
        If ourPrevImage Is Nothing Then
        Else

            Dim sTmp As String

            sTmp = ourPrevImage.sFullPath

            ' Don't mess with the cache if we are loading the same image or none at all
            If sTmp = "" OrElse cCacheImageName = sTmp Then
            Else
                ' Only the main preview form drives the background loader. The prefetch is skipped
                ' when the path is empty or already cached.
                If Me Is resCode.fMain.fImagePreview Then
                    ' Load / kick off background thread
                    backgroundCreateLoadImageThread(cCacheImageName, sTmp)

                End If
            End If
            ourPrevImage = Nothing
        End If


        System.Windows.Forms.Cursor.Current = Cursors.Default

    End Sub


    ''' <summary>
    ''' Navigation runs on ItemPress, so it moves as soon as the button is pressed.
    ''' </summary>
    Private Sub btnBarPrevious_ItemPress(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnBarPrevious.ItemPress
        'Purpose: sets flag before calling previous image to clear up queue
        PreviousImage()
        bIgnorePreviousClick = True
    End Sub

    Private Sub NextImage()
        'Purpose: Displays next image within array maximum
        'if timer is on or in selected list mode then
        'start at top if next is last
        Dim ourNextImage As clImage = Nothing

        ' Counts how deeply NextImage is nested in itself. It is decremented before the prefetch
        ' below, so the prefetch always runs at the caller's depth.
        Static bRecursive As Integer

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        bRecursive += 1


        ' A little recursion testing

        If lCurImage < (previewCollection.Count - 1) Then   'ok
            lCurImage += 1

            'Should always be OK, but just in case
            ' Get the next image to display 

            If previewCollection.GetByIndex(lCurImage) Is Nothing = False Then

                tCurrentImage = CType(previewCollection.GetByIndex(lCurImage), clImage)

                ' Look for the next image for cache after this one is displayed
                If previewCollection.Count > (lCurImage + 1) Then
                    ourNextImage = CType(previewCollection.Item(previewCollection.GetKey(lCurImage + 1)), clImage)
                Else
                    ourNextImage = Nothing
                End If
                lCurImageIndex = tCurrentImage.lIndex

                ' Check preview for image from background or just pass through to get
                ' No background load in cache, load just this one normally
                previewDisplayImage(tCurrentImage, ctlImageViewer)

                ' Set Status in the status bar
                previewSetStatus(tCurrentImage)

            Else
                'Trap Else
                DevExpress.XtraEditors.XtraMessageBox.Show("Image deleted.  Try the next one")


            End If

        ElseIf bTimer Then
            'yes timer on then start again from top
            'reset image to before first one
            lCurImage = -1
            'Try to get the next one in our FOR Loop
            If bRecursive < 10 Then NextImage()
        Else
            'no timer - warn them
            DevExpress.XtraEditors.XtraMessageBox.Show("Last image in slideshow")
        End If

        bRecursive -= 1

        ' Delayed Load of image in the preview cache or using the threaded loader
        If ourNextImage Is Nothing Then
        Else

            Dim sTmp As String

            sTmp = ourNextImage.sFullPath

            ' Don't mess with the cache if we are loading the same image or none at all
            If sTmp = "" OrElse cCacheImageName = sTmp Then
            Else
                If Me Is resCode.fMain.fImagePreview Then
                    ' Load / kick off background thread
                    backgroundCreateLoadImageThread(cCacheImageName, sTmp)

                End If
                ourNextImage = Nothing
            End If
        End If

        System.Windows.Forms.Cursor.Current = Cursors.Default

    End Sub

    Private Sub btnBarNext_ItemPress(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnBarNext.ItemPress
        ' Displays next image, sets flag before to tidy up image display queue
        NextImage()
        bIgnoreNextClick = True

    End Sub

    Private Sub frmImagePreview_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        bTimer = False

        ' Clear out anything that is outstanding in a current background load
        backClearImageDesired()
        backClearImageCurrent()
        backLoadImageThreadEnd()
        ' Save window position
        SaveWindowPosition(Me)

        ' Save the menu bars ...
        ' If you move them around they should go back whenever you
        ' reopen the preview
        barMGR.SaveToRegistry(DP_PREVIEW_REGISTRY_PATH)

        ' No strict adherence to timer because sub form does it
        dpLog("After saving window location for slideshow")

        ' Show that this form is NOT modal
        DP.dpSetModal(False)
        oImmediateImage = Nothing
    End Sub

    ''' <summary>
    ''' Down True sets priority 5 and Down False sets 0. Any other priority is overwritten.
    ''' </summary>
    Private Sub btnBarSelect_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnBarSelect.ItemClick
        Dim ourColor As Color
        ourColor = New Color

        Try

            ' Set / reset the select flag on the currently displayed image
            oImmediateImage = CType(previewCollection.Item(previewCollection.GetKey(lCurImage)), clImage)

            If oImmediateImage Is Nothing Then
                ' Nothing to select
                Exit Sub
            End If

            Select Case btnBarSelect.Down
                Case False
                    If Not oImmediateImage Is Nothing Then

                        ' Turn off selection
                        oImmediateImage.MakePriority(0)

                        PaintSelected(oImmediateImage)
                    End If
                Case True
                    If Not oImmediateImage Is Nothing Then

                        ' Turn on selection
                        oImmediateImage.MakePriority(5)
                        PaintSelected(oImmediateImage)
                    End If
            End Select

            oImmediateImage = Nothing

        Catch ex As System.Exception
            dpEx(ex, "In Button Bar Select")
        End Try
    End Sub

    ''' <summary>
    ''' One image per wheel event, whatever the size of Delta. MyBase.OnMouseWheel is not called, so
    ''' the form's MouseWheel event is not raised.
    ''' </summary>
    Protected Overrides Sub OnMouseWheel(ByVal e As System.Windows.Forms.MouseEventArgs)
        'OfN images
        If e.Delta < 0 Then
            NextImage()
        Else
            PreviousImage()
        End If
    End Sub

    Private Sub ctlImageViewer_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ctlImageViewer.MouseDown


        'purpose  : this sub triggers by the mouse down event on the picture it
        '           shows the image manipulation box when right mouse is clicked.
        '           Hides the image manipulation box when left mouse is clicked.
        Static bRightMouseBusy As Boolean = False

        Dim v As Atalasoft.Imaging.WinControls.WorkspaceViewer = CType(sender, Atalasoft.Imaging.WinControls.WorkspaceViewer)

        ' Per-form guard so that a second mouse-down arriving during popup handling is ignored.
        If bRightMouseBusy Then
            'Make sure only 1 menu does this at a time
            Exit Sub
        Else
            bRightMouseBusy = True
        End If

        Try

            If e.Button = Windows.Forms.MouseButtons.Right Then

                Try

                    oImmediateImage = CType(previewCollection.Item(previewCollection.GetKey(lCurImage)), clImage)

                    Dim msPoint As Point

                    msPoint = New Point
                    msPoint = ctlImageViewer.PointToScreen(New Point(e.X, e.Y))
                    ' The popup opens at the cursor, converted to screen coordinates from the
                    ' viewer.
                    popupImageMenu.ShowPopup(msPoint)

                Catch ex As System.Exception
                    dpEx(ex, "In mouse down event for image viewer")
                Finally

                End Try

            ElseIf e.Button = Windows.Forms.MouseButtons.Left Then

            End If

        Catch ex As System.Exception

            dpEx(ex, "Error in Mouse Down", True)
        Finally

            bRightMouseBusy = False

        End Try

    End Sub

    Private Sub btnZoomActual_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnZoomActual.ItemClick

        oImmediateImage = CType(previewCollection.Item(previewCollection.GetKey(lCurImage)), clImage)

        If oImmediateImage Is Nothing Then
            ' Nothing to zoom
            Exit Sub
        End If

        Try
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            ' Unzoom restores the magnifier, then redisplays the fitted image. previewDisplayImage
            ' also resets Zoomed and the caption.
            If Not Zoomed Then

                ZoomToActual()

                btnZoomActual.Caption = "Unzoom"
                Zoomed = True

            Else
                SetMagnifier(ctlImageViewer)

                previewDisplayImage(oImmediateImage, ctlImageViewer)

                btnZoomActual.Caption = "Zoom"
                Zoomed = False

            End If
            Me.Cursor = System.Windows.Forms.Cursors.Default

        Catch e1 As Exception

            Me.Cursor = System.Windows.Forms.Cursors.Default
            dpEx(e1, "Failed to Zoom image")
            Zoomed = False

        End Try

    End Sub

    ''' <summary>
    ''' Tags 1 to 4 select normal editors and 11 to 14 select raw editors. Tags of 10 or more mark
    ''' raw. A missing editor file leaves sLaunch empty. The action applies to the main form's
    ''' selection through EditSelected.
    ''' </summary>
    Private Sub btnEditEditor1_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnEditRawEditor1.ItemClick, btnEditRawEditor2.ItemClick, btnEditRawEditor3.ItemClick, btnEditRawEditor4.ItemClick, _
    btnEditEditor4.ItemClick, btnEditEditor3.ItemClick, btnEditEditor2.ItemClick, _
    btnEditEditor1.ItemClick
        '-------------------------------------------------------------------------------
        'Purpose: Opens selected external editor
        Dim bRaw As Boolean
        Dim btnTmp As DevExpress.XtraBars.BarLargeButtonItem
        Dim sLaunch As String
        Try

            btnTmp = CType(e.Item, DevExpress.XtraBars.BarLargeButtonItem)
            sLaunch = ""

            ' Is this a raw or a normal editor
            Select Case CInt(btnTmp.Tag)
                ' 0 and 10 also map to editor 1.
                Case 0, 1, 10, 11
                    If System.IO.File.Exists(GetEditorLocation(1)) Then sLaunch = GetEditorLocation(1)
                Case 2, 12
                    If System.IO.File.Exists(GetEditorLocation(2)) Then sLaunch = GetEditorLocation(2)
                Case 3, 13
                    If System.IO.File.Exists(GetEditorLocation(3)) Then sLaunch = GetEditorLocation(3)
                Case 4, 14
                    If System.IO.File.Exists(GetEditorLocation(4)) Then sLaunch = GetEditorLocation(4)
                Case Else
            End Select

            ' Tags of 10 and above are the raw editors.
            If CInt(btnTmp.Tag) >= 10 Then
                bRaw = True
            Else
                bRaw = False
            End If

            ' Invoke the proper editor based on the button's sub-key setting
            frmMain.pubImages.EditSelected(sLaunch, False, bRaw)

        Catch ex As Exception
            dpEx(ex, "Failed to launch editor")
        End Try
    End Sub

    Private Sub btnCompare_DownChanged(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnCompare.DownChanged
        Try

            Dim ourButton As DevExpress.XtraBars.BarButtonItem
            ourButton = CType(sender, DevExpress.XtraBars.BarButtonItem)

            If ourButton.Down Then
                ' We are comparing
                ctlCompareViewer.ColorManage = ctlImageViewer.ColorManage
                ctlCompareViewer.Visible = True
                SetKeeper()
                SetSlideshowImageCaption()

                ctlSplitContainer.PanelVisibility = DevExpress.XtraEditors.SplitPanelVisibility.Both
                ' Puts the splitter mid-width. For example, a width of 960 puts it at 480.
                ctlSplitContainer.SplitterPosition = ctlSplitContainer.Width \ 2
                btnKeepImage.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
                ' Set the name

                ctlSplitContainer.Panel1.ShowCaption = True
            Else
                ctlCompareViewer.Visible = False
                ctlSplitContainer.Panel1.ShowCaption = False
                ctlSplitContainer.PanelVisibility = DevExpress.XtraEditors.SplitPanelVisibility.Panel1
                btnKeepImage.Visibility = DevExpress.XtraBars.BarItemVisibility.Never

            End If
        Catch ex As System.Exception

            dpEx(ex, "Failed to get button press")

        End Try
    End Sub

    Private Sub btnKeepImage_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnKeepImage.ItemClick

        SetKeeper()


    End Sub

    ''' <summary>
    ''' The copy is whatever ctlImageViewer shows at that moment, including a zoomed full-size
    ''' image. With no image in the viewer, Clone fails before the caption or tComparisonImage
    ''' change.
    ''' </summary>
    Private Sub SetKeeper()
        ' Compare to whatever canadate image is set for the moment ...
        ctlCompareViewer.Image = CType(ctlImageViewer.Image.Clone, AtalaImage)

        If Not tCurrentImage Is Nothing Then
            ' Set the name
            ctlSplitContainer.Panel2.Text = DP_KEEPER_TEXT & tCurrentImage.sTitle
            ' tComparisonImage is what ZoomToActual and the compare viewer's S key act on.
            tComparisonImage = tCurrentImage
        End If

    End Sub

    Private Sub SetSlideshowImageCaption()
        If Not tCurrentImage Is Nothing Then
            ctlSplitContainer.Panel1.Text = DP_SLIDESHOWCAPTION_TEXT & tCurrentImage.sTitle
        End If

    End Sub

    Private Sub ctlCompareViewer_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ctlCompareViewer.KeyDown

        '-------------------------------------------------------------------------------
        'Purpose: Intercepts certain keys for our use by the compare viewer
        'Modifiers are used to control rotate direction
        Dim KeyCode As Integer
        Dim Shift As Integer = CInt(e.KeyData) \ &H10000
        KeyCode = e.KeyCode

        Try
            Select Case KeyCode

                Case Keys.S

                    ' Do select image being compared with 

                    If tComparisonImage Is Nothing Then
                        ' Nothing to select
                        e.Handled = False
                        Exit Sub
                    End If


                    Dim ourColor As Color
                    ourColor = New Color

                    ' The toggle direction comes from btnBarSelect, which PaintSelected last set
                    ' for whichever image it painted. PaintSelected here paints the status bar for
                    ' the keeper.
                    If Not btnBarSelect.Down Then
                        If Not tComparisonImage Is Nothing Then
                            btnBarSelect.Down = True
                            tComparisonImage.MakePriority(5)
                            PaintSelected(tComparisonImage)

                        End If
                    Else
                        btnBarSelect.Down = False
                        tComparisonImage.MakePriority(0)
                        PaintSelected(tComparisonImage)
                    End If


                    e.Handled = True

                Case Else
                    e.Handled = False
            End Select

        Catch ex As System.Exception

            dpEx(ex, "Failed to set priority of comparison image")

        End Try
    End Sub

    Private Sub btnBarNext_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnBarNext.ItemClick

    End Sub
End Class
End Namespace
