' Links the ImgList thumbnail grid control to the shared image collection in frmMain.pubImages,
' filling cells when the grid asks for them and reacting to clicks and selection changes. A
' selection change goes from ImgList_SelectionChanged to DoSelectionChanged. DoSelectionChanged
' saves pending changes, asks SameSelection whether anything really changed, and then updates the
' trees, metadata, status bar, properties panel, preview and histogram. State shared across calls
' includes lastCell, which SameSelection, DoSelectionChanged and clearLastCell all write, and
' glIndex, which the mouse-up handlers set for the popup handlers. It also includes static
' re-entrancy flags and Monitor locks taken around reads of cell data. init must run first so the
' toolbar layout is restored and the priority captions are loaded.
Option Strict Off
Option Explicit On
Imports System
Imports DevExpress.XtraBars
Imports System.Threading.Monitor
Imports System.Runtime.InteropServices
Imports DevExpress.Utils
Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic

Namespace DigitalPro
Partial Friend Class LightTable
	Inherits DevExpress.XtraEditors.XtraUserControl

    ''' <summary>
    ''' The setter pushes the value to the grid and caches it. The getter returns only the cache, so
    ''' it reflects the last value set through this property, not what the control currently holds.
    ''' </summary>
    Friend Property CaptionLines() As Integer
        Set(ByVal value As Integer)
            ImgList.CaptionLines = value
            mvar_CaptionLines = value
        End Set
        Get
            CaptionLines = mvar_CaptionLines
        End Get
    End Property

    ''' <summary>
    ''' Persists the bar manager layout under DP_LIGHTTABLE_LAYOUT_PATH. A failure is reported
    ''' through dpEx with False and swallowed, so the caller always carries on.
    ''' </summary>
    Friend Sub SaveState()
        Try
            barMgr.SaveLayoutToRegistry(DP_LIGHTTABLE_LAYOUT_PATH)
        Catch ex As Exception
            dpEx(ex, "Failed to save light table state", False)
        End Try
    End Sub
    ''' <summary>
    ''' Reloads the layout written by SaveState. Errors are reported and swallowed in the same way,
    ''' so a missing or bad registry entry leaves the default layout in place.
    ''' </summary>
    Friend Sub RestoreState()
        Try
            barMgr.RestoreLayoutFromRegistry(DP_LIGHTTABLE_LAYOUT_PATH)
        Catch ex As Exception
            dpEx(ex, "Failed to restore light table state", False)
        End Try
    End Sub
    ''' <summary>
    ''' Mirrors the Down state of the btnShowPriority toggle, so setting this property presses or
    ''' releases the button.
    ''' </summary>
    Friend Property PriorityMode() As Boolean
        Get
            If btnShowPriority.Down Then
                PriorityMode = True
            Else
                PriorityMode = False
            End If
        End Get
        Set(ByVal value As Boolean)
            btnShowPriority.Down = value
        End Set
    End Property

    'Lightable code
    Friend Sub init()
        ' The layout is restored before the grid scroll settings and the priority captions are
        ' applied.
        RestoreState()
        ImgList.ScrollIncrement = -1
        ImgList.ScrollControl = 1

        initPriorities()
    End Sub

    ''' <summary>
    ''' Creates the Priority collection on the first call and reloads it on later calls, so the
    ''' captions follow the database. It reads items 0 through 5, so the collection must hold at
    ''' least six priorities.
    ''' </summary>
    Friend Sub initPriorities()
        ' Need to load priority structure for popups
        If DPDB.priorities Is Nothing Then
            DPDB.priorities = New DevExpress.Xpo.XPCollection(GetType(imageDB.Priority))
        Else
            DPDB.priorities.Reload()
        End If
        ' Item 0 is shown as the "Clear" entry and items 1 to 5 are numbered, matching the button
        ' names btnPriority00 to btnPriority05.
        btnPriority00.Caption = "Clear - " & CType(DPDB.priorities.Object(0), imageDB.Priority).Label
        btnPriority01.Caption = "1 - " & CType(DPDB.priorities.Object(1), imageDB.Priority).Label
        btnPriority02.Caption = "2 - " & CType(DPDB.priorities.Object(2), imageDB.Priority).Label
        btnPriority03.Caption = "3 - " & CType(DPDB.priorities.Object(3), imageDB.Priority).Label
        btnPriority04.Caption = "4 - " & CType(DPDB.priorities.Object(4), imageDB.Priority).Label
        btnPriority05.Caption = "5 - " & CType(DPDB.priorities.Object(5), imageDB.Priority).Label
    End Sub

    ''' <summary>
    ''' Reports a pending edit when either flag is set. ClearEdited resets both flags, and
    ''' DoSelectionChanged resets CaptionEdited after it fills the caption box.
    ''' </summary>
    Friend Function IsEdited() As Boolean
        ' Check if the keyword full path edit box has changed from keyword path 
        ' OR the caption has changed

        If (KeywordEdited OrElse captionEdited) Then
            IsEdited = True
        Else
            IsEdited = False
        End If

    End Function
    ''' <summary>
    ''' Nothing is assigned to the function name, so it always returns False.
    ''' </summary>
    Friend Function ClearEdited() As Boolean
        ' Reset the keyword and caption edited flags
        KeywordEdited = False
        CaptionEdited = False

    End Function

    ''' <summary>
    ''' The flags are cleared after the caption box is emptied, so the control reports no pending
    ''' edit afterwards. The return value is always False.
    ''' </summary>
    Friend Function ClearImage() As Boolean
        editCaption.EditValue = ""

        Call ClearEdited()
    End Function


#Region "Light Table events"

    ''' <summary>
    ''' Fills one cell on demand. It exits early when there is no image collection, when called off
    ''' the UI thread, when cell requests are disabled, when a request is already in progress, or
    ''' when the cell is out of range. Otherwise it loads the image's metadata and pushes it into
    ''' the cell.
    ''' </summary>
    Private Sub ImgList_CellRequest(ByVal sender As Object, ByVal EventArgs As AxIMGLISTLib._DImgListEvents_CellRequestEvent) Handles ImgList.CellRequest
        ' The Static local keeps its value between calls and blocks a nested CellRequest raised
        ' while this one is still running.
        Static bInCellRequest As Boolean
        Dim workingImage As clImage

        Dim id As Integer
        Dim cell As Integer
        Dim c As Integer

        Dim CRes As Integer
        Try
            cell = EventArgs.cell
            ' This exit comes before the flag is set, so the re-entrancy flag is never left
            ' raised.
            If (frmMain.pubImages Is Nothing) Then Exit Sub



            'If we're on a different thread, don't do anything!
            If (ImgList.InvokeRequired) Then
                dpLog("Wrong thread to fill in cell!", "", True)
                Exit Sub
            End If

            If ImgList.EnableCellRequests = False Then
                Exit Sub
            End If
            ' A request arriving while another is being served is dropped, not queued.
            If bInCellRequest Then Exit Sub
            bInCellRequest = True
            Try
                'Array of visible clVB.ImageObjects corresponding to the visible cells

                If cell > -1 And cell < frmMain.pubImages.ImgCollection.Count Then
                    workingImage = frmMain.pubImages.GetImageObject(cell)
                    ' This Exit Sub passes through the Finally below, which clears bInCellRequest.
                    If (workingImage Is Nothing = True) Then Exit Sub
                Else
                    bInCellRequest = False
                    Exit Sub
                End If
                ' Metadata is loaded from the database session before the image is handed to
                ' SetCell.
                workingImage.MetaLoad(DPDB.dbSession, False, True, False, True)

                dpLog("Loading Cell #: " & CStr(cell) & " with image: " & workingImage.sFullPath, "", False)

                ' The SetCell flags here are False, True; DoSelectionChanged calls it with True,
                ' False.
                frmMain.pubImages.SetCell(cell, workingImage, False, True)

            Catch ex As Exception
                dpEx(ex, "Error in Cell Request", False)
            Finally
                bInCellRequest = False
            End Try
        Catch ex As Exception
            dpEx(ex, "Failed in cell request", False)
        End Try

    End Sub

    ''' <summary>
    ''' Supplies the file path for a cell. The string stored on the cell is used first, and the
    ''' trimmed full path of the cell's image object is the fallback. The lock on ImgList serialises
    ''' this with other code that locks the same object.
    ''' </summary>
    Private Sub ImgList_CellFilenameRequest(ByVal sender As Object, ByVal e As AxIMGLISTLib._DImgListEvents_CellFilenameRequestEvent) Handles ImgList.CellFilenameRequest
        Dim cFilename As String
        Dim cCell As Short
        Dim objImage As clImage
        Try
            cCell = e.cell
            dpLog("Entering Cellfilename request with cell: " & CStr(cCell), "", False)
            System.Threading.Monitor.Enter(ImgList)
            Try
                cFilename = ImgList.GetCellUserString(cCell)
                If (cFilename <> "") Then
                    ImgList.SupplyCellFilename(e.cell, cFilename)
                Else
                    objImage = frmMain.pubImages.GetImageObject(cCell)
                    ' Exiting here still runs the Finally, so the monitor is always released.
                    If (objImage Is Nothing = True) Then Exit Sub
                    cFilename = Trim(objImage.sFullPath)
                    ImgList.SupplyCellFilename(e.cell, cFilename)
                End If
                dpLog("Supplied Cell Filename for cell: " & CStr(e.cell) & " with name: " & cFilename, "", False)
            Finally
                System.Threading.Monitor.Exit(ImgList)
            End Try
        Catch ex As Exception
            dpEx(ex, "Error providing filename.", False)
        End Try


    End Sub

    ''' <summary>
    ''' Works in two phases. The first resolves the image of the first selected cell, or of cell 0
    ''' when nothing is selected, and opens it with RunFile if it is a dp_show file. The second
    ''' phase acts on the event's flags.
    ''' </summary>
    Private Sub ImgList_CellLMouseDblClk(ByVal sender As Object, ByVal eventargs As AxIMGLISTLib._DImgListEvents_CellLMouseDblClkEvent) Handles ImgList.CellLMouseDblClk
        Dim cell As Integer

        Dim flags As Short
        Dim pdID As String

        Dim pd As clImage
        Dim showFileString As String

        Dim m As Integer

        'Clicks on selected thumbnails
        Try
            If (frmMain.pubImages.ImgList.InvokeRequired) Then
                dpLog("Wrong thread to supply filename!", "", True)
                Exit Sub
            End If

            System.Threading.Monitor.Enter(frmMain.pubImages.ImgList)
            Try
                cell = ImgList.FirstSelectedCell
                ' FirstSelectedCell is negative when nothing is selected, so cell 0 is used
                ' instead.
                If cell < 0 Then cell = 0
                ' The cell's user data is turned into a collection key with DPKey and looked up in
                ' ImgCollection.
                pd = frmMain.pubImages.ImgCollection.Item(DPKey(ImgList.GetCellUserData(cell)))
            Finally
                System.Threading.Monitor.Exit(frmMain.pubImages.ImgList)
            End Try

            If (dpImaging.IsImageFile(pd.sFullPath) = dpImaging.eImageType.dp_show) Then
                Call RunFile(pd.sFullPath, False, Nothing, AppWinStyle.NormalFocus)
                Exit Sub
            End If

        Catch ex As Exception
            dpEx(ex, "Error in Double Click", False)
        End Try


        Try
            ' The event's cell is read here, but pd is still the image resolved above from the
            ' selection, so every flag branch acts on that image.
            cell = eventargs.cell
            flags = eventargs.flags
            ' Clicks on unselected thumbnails
            If flags = 32 Then
                pd.Edit("", False, False)
            ElseIf flags = 4 Then
                ' caption double click
            ElseIf flags = 0 Then
                ' Zooming in on selected thumbnail
                ' Start slide show now!
                Call resCode.fMain.showslideshow()
            End If
            ' The mouse-down flag is cleared after the flag branches so pMouse does not stay
            ' marked as pressed after a double click.
            pMouse.bMouseDown = False
        Catch ex As Exception
            dpEx(ex, "LMouse DoubleClick", False)
        End Try

    End Sub

    ''' <summary>
    ''' Stores the released cell in glIndex for the handlers that run afterwards. A failure only
    ''' logs and leaves the previous value.
    ''' </summary>
    Private Sub ImgList_CellLMouseUp(ByVal eventSender As System.Object, ByVal eventArgs As AxIMGLISTLib._DImgListEvents_CellLMouseUpEvent) Handles ImgList.CellLMouseUp
        Try
            glIndex = eventArgs.cell
        Catch ex As Exception
            dpEx(ex, "Failed to set current mouse cell", False)
        End Try

    End Sub

    ''' <summary>
    ''' Setting lastCell to -1 makes the next SameSelection call see a different cell. For example,
    ''' reselecting cell 3 compares 3 with -1, reports a change and forces a full reload.
    ''' </summary>
    Friend Sub clearLastCell()
        lastCell = -1
    End Sub



    ''' <summary>
    ''' Entry point for grid selection events. It ignores nested calls, a Nothing sender and calls
    ''' off the UI thread, then runs DoSelectionChanged with saving enabled.
    ''' </summary>
    Friend Sub ImgList_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImgList.SelectionChanged
        ' called every time a new cell is selected in the imglist.
        Static bInSelectionChanged As Boolean = False

        Dim pObj As AxIMGLISTLib.AxImgList 'don't need to create an instance of the OCX. Already created by the main form

        ' A SelectionChanged raised while an earlier one is still being handled is dropped.
        If bInSelectionChanged = True Then Exit Sub
        bInSelectionChanged = True


        ' Setting static form level variables to indicate what the 
        ' last known user has selected.

        If (sender Is Nothing) Then
            bInSelectionChanged = False
            Exit Sub
        End If
        Try
            pObj = sender

            If (pObj.InvokeRequired) Then
                dpLog("Wrong thread for selectionchange!", "", True)
                bInSelectionChanged = False
                Exit Sub
            End If
        Catch ex As Exception
            dpEx(ex, "Failed to get imglist in Selection Changed", False)
        End Try
        Try
            Call DoSelectionChanged(pObj, True)
        Catch ex As Exception
            dpEx(ex, "Failed to do selection changed", False)
        Finally
            ' The flag is cleared on every path that reaches this Try, including exceptions from
            ' DoSelectionChanged.
            bInSelectionChanged = False
        End Try
    End Sub

    ''' <summary>
    ''' Each step depends on the one before: save pending changes, check SameSelection, collect the
    ''' selected images into mSelectedImages and pass them to both trees, then resolve the image of
    ''' the first selected cell. After that it loads metadata, fills the caption and status text,
    ''' shows properties, optionally loads the preview and histogram, and records lastCell. The body
    ''' reads the ImgList field, not pImgList.
    ''' </summary>
    Friend Sub DoSelectionChanged(ByVal pImgList As AxIMGLISTLib.AxImgList, Optional ByVal bSaveChanges As Boolean = True)
        Dim workingImage As clImage
        Dim pdLoadCode As Integer
        Dim pdLoadCell As Integer
        Dim bResult As Boolean
        Dim wsTemp As New dpWorkspace
        Dim captionString As String
        Dim lFrom As Integer
        Dim bHasExifData As Boolean
        Dim imType As dpImaging.imageFileType
        Dim cDisplayInfo As dpImaging.DisplayInfo

        Try
            dpLog("--------Before SaveChanges in Selection Changed", "", False)
            If (bSaveChanges) Then
                ' Pending changes are written before the new selection is read. Callers can pass
                ' False to skip this step.
                resCode.fMain.SaveChanges()
            End If

            ' SameSelection also updates its stored snapshot and lastCell, so calling it twice in
            ' a row would report the second call as unchanged.
            dpLog("--------Entering Selection Changed", "", False)

            'Record what cell we are on now just in case the user moves away
            'This gives us a cell we know.
            pdLoadCell = ImgList.FirstSelectedCell
            ' Check whether we are re-selecting the same selection.
            If SameSelection(ImgList) Then
                'It's exactly the same selection, do nothing
                Exit Sub
            End If
            ' The wait cursor is set only once a real change is confirmed. The outer Finally
            ' restores the default cursor on every exit.
            Cursor = Cursors.WaitCursor
            'LOADING DATA

            ' The following code takes care loading the data for the new selection

            frmMain.pubImages.GetSelected(frmMain.pubImages.mSelectedImages)

            ' Both trees receive the collection that GetSelected filled on the line above.
            resCode.fMain.treeCategories.SetImages(frmMain.pubImages.mSelectedImages)
            resCode.fMain.treeKeywords.SetImages(frmMain.pubImages.mSelectedImages)
            dpLog("--------After setting images", "", False)
            Try
                ' If the first selected cell moved while the trees were updated, the rest of this
                ' pass is skipped. The Finally blocks still reset the cursor and log the exit.
                If (pdLoadCell <> ImgList.FirstSelectedCell) Then
                    Exit Sub
                End If

                System.Threading.Monitor.Enter(frmMain.pubImages.ImgList)
                Try
                    ' A cell with positive user data is found by key in ImgCollection. Otherwise
                    ' the image is taken by index and the cell is refilled with SetCell. For
                    ' example, cell 2 with user data 0 goes through GetImageObject(2), and a False
                    ' result from SetCell shows "Invalid Selection".
                    If pdLoadCell > -1 AndAlso ImgList.GetCellUserData(pdLoadCell) > 0 Then
                        Try
                            workingImage = frmMain.pubImages.ImgCollection.Item(DPKey(ImgList.GetCellUserData(pdLoadCell)))
                            ' Leaving here skips every later step, including the metadata load and
                            ' the update of lastCell.
                            If (workingImage Is Nothing = True) Then Exit Sub
                        Catch ex As Exception
                            dpEx(ex, "Error displaying cell, please re-display folder.", True)
                        End Try

                    ElseIf (pdLoadCell > -1) Then
                        workingImage = frmMain.pubImages.GetImageObject(pdLoadCell)
                        Try
                            dpLog("--------Before SetCell", "", False)

                            ' bResult stays False if SetCell throws, so an exception here also
                            ' ends in the "Invalid Selection" status.
                            bResult = frmMain.pubImages.SetCell(pdLoadCell, workingImage, True, False)
                            dpLog("--------After SetCell", "", False)

                        Catch ex As Exception
                            dpEx(ex, "Error setting cell parameters for cell: " & Format(pdLoadCell), True)
                        End Try

                        If Not (bResult) Then
                            backSetStatus("Invalid Selection", "", "", False, False)
                            Exit Sub
                        End If
                    Else
                        ' A negative cell means nothing is selected, so only the status message is
                        ' set.
                        backSetStatus("Invalid Selection", "", "", False, False)
                        Exit Sub
                    End If

                Finally
                    System.Threading.Monitor.Exit(frmMain.pubImages.ImgList)
                End Try

            Catch ex As Exception
                dpEx(ex, "Error getting cell info for cell: " & Format(pdLoadCell), True)
            End Try
            ' Update the combo boxes and image information display boxes

            bHasExifData = False

            ' Now we update the status bar
            'status bar contains two text fields, the first containing the
            '  caption of the image, and the second containing the EXIF data
            '
            CaptionEdited = False
            ' A return code of 0 is treated as success. Only then are the EXIF and IPTC blocks
            ' read, and the caption box is cleared either way.
            pdLoadCode = workingImage.MetaLoad(DPDB.dbSession, False, True, False, True)
            ' Show the caption
            currentImageInfo = workingImage.Meta
            editCaption.EditValue = ""
            ' The flag is reset after each assignment to the caption box, so a fill done by the
            ' code is not counted as a user edit.
            CaptionEdited = False

            If pdLoadCode = 0 Then
                If Not (currentImageInfo.EXIF Is Nothing) Then
                    bHasExifData = True
                End If

                If Not currentImageInfo.IPTC Is Nothing Then
                    If Trim(currentImageInfo.IPTC.Caption) <> "" Then
                        ' The caption becomes the prefix of the status text, followed by ", " and
                        ' then the EXIF summary, so the result reads like "Sunset, " plus the
                        ' shutter, aperture, compensation, focal length and white balance parts.
                        captionString = currentImageInfo.IPTC.Caption & ", "
                        editCaption.EditValue = currentImageInfo.IPTC.Caption
                        CaptionEdited = False
                    End If
                End If

                If bHasExifData = True Then
                    captionString = captionString & exifCode.displayNormalRational(currentImageInfo.EXIF.lShutter) & "s, at f/" & exifCode.displayRational(currentImageInfo.EXIF.lFStop) & _
                                ", E.Comp:" & exifCode.displayRational(currentImageInfo.EXIF.lEComp) & ", " & exifCode.displayRational(currentImageInfo.EXIF.lFocal) & "mm. WB: " & currentImageInfo.EXIF.WB & " " & Str(currentImageInfo.EXIF.WBAdj) & "."
                Else
                    ' Without EXIF the whole status text is replaced, so any caption prefix is
                    ' dropped from the status bar.
                    captionString = "No shooting data found"
                End If
            Else
                captionString = "No shooting data found"
            End If

            ' The status bar is updated here only when exactly one image is selected. Str adds a
            ' leading space to positive numbers, so cell index 4 of 20 images reads "#5" as "# 5"
            ' and the text ends " of 20 images.".
            If (frmMain.pubImages.mSelectedImages.Count = 1) Then
                backSetStatus("Viewing: " & workingImage.sTitle & ", #" & Str(pdLoadCell + 1) & " of" & Str(frmMain.pubImages.ImgCollection.Count) & " images.", captionString, "", False, False)
            End If

            Call resCode.fMain.CtlImageProperties1.ShowInfo(currentImageInfo)

            ' Load the DISPLAY image structure
            cDisplayInfo.outputType = "Monitor"

            ' The preview is loaded only when its dock is visible and exactly one image is
            ' selected. Otherwise the dock only shows a hint.
            If resCode.fMain.dockImagePreview.Visible = True AndAlso frmMain.pubImages.mSelectedImages.Count = 1 Then
                
                Try
                    dpLog("--------Before LoadFile in SelectionChanged", "", False)

                    ' All three size branches make the same half-size LoadFile call. Only
                    ' bHasExifData decides whether currentImageInfo or Nothing is passed.
                    If resCode.fMain.comImagePreview.Width < 401 And resCode.fMain.comImagePreview.Height < 401 Then
                        If bHasExifData = True Then
                            pdLoadCode = workingImage.LoadFile(wsTemp, -1, dpImaging.imageType.dp_image_half, cDisplayInfo, True, False, currentImageInfo, False)
                        Else
                            pdLoadCode = workingImage.LoadFile(wsTemp, -1, dpImaging.imageType.dp_image_half, cDisplayInfo, True, False, Nothing, False)
                        End If
                    ElseIf resCode.fMain.comImagePreview.Width < 641.6 And resCode.fMain.comImagePreview.Height < 641.6 Then
                        If bHasExifData = True Then
                            pdLoadCode = workingImage.LoadFile(wsTemp, -1, dpImaging.imageType.dp_image_half, cDisplayInfo, True, False, currentImageInfo, False)
                        Else
                            pdLoadCode = workingImage.LoadFile(wsTemp, -1, dpImaging.imageType.dp_image_half, cDisplayInfo, True, False, Nothing, False)
                        End If

                    Else
                        If (bHasExifData = True) Then
                            pdLoadCode = workingImage.LoadFile(wsTemp, -1, dpImaging.imageType.dp_image_half, cDisplayInfo, True, False, currentImageInfo, False)
                        Else
                            pdLoadCode = workingImage.LoadFile(wsTemp, -1, dpImaging.imageType.dp_image_half, cDisplayInfo, True, False, Nothing, False)
                        End If
                    End If
                    ' A non-zero load code ends the handler here, so the histogram, keyword box
                    ' and lastCell are not updated. The outer Finally still resets the cursor.
                    If (pdLoadCode <> 0) Then Exit Sub



                    dpLog("--------After LoadFile", "", False)
                Catch ex As Exception
                    dpEx(ex, "Error loading image for cell: " & Format(pdLoadCell), True)
                End Try
                Try
                    ' When the viewer is hidden or the loaded image is not valid, bPreviewOkay and
                    ' sImageFileLoaded are cleared so other code sees that no preview is loaded.
                    If resCode.fMain.comImagePreview.Visible = True AndAlso dpImaging.IsValid(wsTemp.Image) = True Then
                        dpLog("--------Before Setting Image into Viewer", "", False)

                        ' The sRGB assignment is made before the image is handed to the preview
                        ' control.
                        Call wsTemp.AssignSRGB(False)
                        resCode.fMain.comImagePreview.Image = wsTemp.ImageClone()
                        dpLog("--------After Setting Image into Viewer", "", False)

                        resCode.fMain.dockImagePreview.Text = "Previewing: " & workingImage.sTitle

                        resCode.fMain.sImageFileLoaded = workingImage.sFullPath

                        resCode.fMain.bPreviewOkay = True
                    Else
                        resCode.fMain.bPreviewOkay = False
                        resCode.fMain.sImageFileLoaded = ""
                    End If


                    dpLog("--------After Magnifier", "", False)
                Catch ex As Exception
                    dpEx(ex, "Error setting Raster components for cell: " & Format(pdLoadCell), False)
                Finally
                End Try


            Else
                resCode.fMain.dockImagePreview.Text = "Select an image on the Light Table to preview."
            End If


            ' The histogram is refreshed after the preview step and only while its dock is
            ' visible.
            If (resCode.fMain.dockHistogram.Visible) Then
                dpLog("--------Before ShowHist", "", False)
                Call resCode.fMain.showHist(True, False)
            End If


            ' The keyword entry box is emptied on each completed selection change.
            btnKeywordAdd.EditValue = ""

            ' Records the first selected cell. SameSelection stores the last cell it walked into
            ' lastCell, so for a multi-cell selection this line overwrites that value.
            lastCell = pdLoadCell

        Catch ex As Exception
            dpEx(ex, "Can't find data for Cell #: " & Str(pdLoadCell) & ". Please re-display folder.", False)
        Finally
            Cursor = Cursors.Default
            dpLog("--------Exiting Selection Changed", "", False)
        End Try

    End Sub
    ''' <summary>
    ''' Right-click handler. It stores the cell in glIndex, selects the clicked cell on its own if
    ''' it is not already selected, and presses the priority submenu item that matches the image's
    ''' stored priority. It then shows the light table popup at the mouse position.
    ''' </summary>
    Private Sub ImgList_CellRMouseUp(ByVal sender As Object, ByVal EventArgs As AxIMGLISTLib._DImgListEvents_CellRMouseUpEvent) Handles ImgList.CellRMouseUp
        Dim bCellAlreadySelected As Boolean
        Dim c As Integer
        Dim defbutton As BarButtonItem
        Dim i As Integer
        Dim bli As BarItemLink
        Dim bci As BarItem
        Dim cFilename As String
        Try
            If (resCode.fMain.cLightTable.ImgList.InvokeRequired) Then
                dpLog("Wrong thread in Right Mouse UP!", "", True)
                ' Exit Try skips everything below, so no popup appears when the event arrives off
                ' the UI thread.
                Exit Try
            End If
            glIndex = EventArgs.cell ' Cell index used by popup handlers.
            ' If the cell isn't part of the selection, select it singly.  If it is,
            ' don't change the selection.
            bCellAlreadySelected = False

            System.Threading.Monitor.Enter(frmMain.pubImages.ImgList)
            Try
                c = frmMain.pubImages.ImgList.FirstSelectedCell
                If c = EventArgs.cell Then
                    bCellAlreadySelected = True
                Else
                    ' Walks the selection until NextSelectedCell returns a negative value. For
                    ' selection {2, 5, 7} and a click on 7, it reads 5, then 7 (a match), then a
                    ' negative value that ends the loop.
                    Do While c >= 0
                        c = frmMain.pubImages.ImgList.NextSelectedCell
                        If c = EventArgs.cell Then
                            bCellAlreadySelected = True
                        End If
                    Loop

                End If
                If Not bCellAlreadySelected Then
                    'reset the cell selection
                    frmMain.pubImages.SelectCells(EventArgs.cell, 1, True)
                End If
            Finally
                System.Threading.Monitor.Exit(frmMain.pubImages.ImgList)
            End Try

            'run through and set the default on the last used menu item
            defbutton = New DevExpress.XtraBars.BarButtonItem()
            Dim ClickedImage As New clImage()
            System.Threading.Monitor.Enter(frmMain.pubImages.ImgList)
            Try
                ' Only cells with a stored filename get the priority check. A new clImage is built
                ' from that path and its metadata loaded, independent of the collection's own
                ' object.
                cFilename = ImgList.GetCellUserString(EventArgs.cell)
                If (cFilename <> "") Then
                    ClickedImage.Init(cFilename, True)
                    ClickedImage.MetaLoad(DPDB.dbSession, False, True, False, True)
                    ' The priority must lie between 0 and the number of submenu links minus one
                    ' before any tag is compared.
                    If (ClickedImage.Meta.Priority >= 0 AndAlso ClickedImage.Meta.Priority < resCode.fMain.subPriority.ItemLinks.Count) Then
                        For Each bli In resCode.fMain.subPriority.itemlinks
                            bci = bli.item
                            Try
                                ' A tag that cannot be converted to an integer throws. That is
                                ' logged and the loop moves on to the next link.
                                If CInt(bci.Tag) = ClickedImage.Meta.Priority Then
                                    defbutton = bci
                                    defbutton.Down = True
                                    Exit For
                                Else
                                    defbutton.Down = False

                                End If
                            Catch ex As Exception
                                dpLog("Unable to set default menu item in image popup", "", True)
                            End Try
                        Next
                    End If
                End If

            Finally
                System.Threading.Monitor.Exit(frmMain.pubImages.ImgList)
            End Try

            ' The popup is shown whether or not a matching priority item was found.
            popupLTMenu.ShowPopup(Control.MousePosition)
        Catch ex As Exception
            dpEx(ex, "Displaying image popup for cell: " & Format(EventArgs.cell), True)
        End Try
    End Sub




#End Region



#Region "LightTable Menu Item Handlers"

    ''' <summary>
    ''' Compares the current selection against a snapshot kept in Static locals and lastCell: the
    ''' last cell walked, the count, the first cell's user string and the ordered list of selected
    ''' cells. With zero cells selected it returns False and leaves the snapshot untouched.
    ''' Otherwise it always stores the new snapshot.
    ''' </summary>
    Private Function SameSelection(ByVal tImglist As AxIMGLISTLib.AxImgList) As Boolean
        ' Compares the previous state of the selection with the new 
        ' state of the selection found in the current instance of the Imglist.
        ' Returns TRUE if it's the same and FALSE otherwise.
        Dim newCell As Integer

        Static lastNewNumCells As Integer = -1
        Dim newNumCells As Integer

        Static lastNewCellCaption As String
        Dim newCellCaption As String

        Static selectionVector As New VB.Collection
        Dim newSelectionVector As New VB.Collection

        Dim bChanged As Boolean = False
        Dim i As Integer = 0


        ' If the # of selected cells are zero
        If tImglist.NumSelectedCells = 0 Then
            SameSelection = False
            Exit Function
        End If


        ' Take the first element of the matrix into the caption
        System.Threading.Monitor.Enter(frmMain.pubImages.ImgList)
        Try
            newCell = tImglist.FirstSelectedCell
            newNumCells = tImglist.NumSelectedCells
            newSelectionVector.Add(newCell)
            newCellCaption = tImglist.GetCellUserString(newCell)

            ' this is to take care of selected multiple images

            For i = 1 To newNumCells - 1
                ' newCell is overwritten on each step, so after the loop it holds the last
                ' selected cell, not the first.
                newCell = tImglist.NextSelectedCell
                newSelectionVector.Add(newCell)
            Next i

        Catch ex As Exception
            dpEx(ex, "No other cell", False)
        Finally
            System.Threading.Monitor.Exit(frmMain.pubImages.ImgList)

        End Try


        ' A different last cell or count jumps straight to saving the snapshot. For example, going
        ' from {2, 5} to {2, 5, 8} changes the count from 2 to 3.
        If newCell <> lastCell OrElse newNumCells <> lastNewNumCells Then
            bChanged = True
            GoTo Changed
        Else
            ' With the same cells and count, a changed user string on the first cell, such as a
            ' new filename, still counts as a change.
            If newCellCaption <> lastNewCellCaption Then
                bChanged = True
                GoTo Changed
            End If
        End If

        ' This element-by-element check is reached only when the counts match. It catches
        ' reorderings such as {3, 5} becoming {5, 3}, which the count and last-cell tests can
        ' miss.
        For i = 1 To newSelectionVector.Count
            If CInt(newSelectionVector.Item(i)) <> CInt(selectionVector.Item(i)) Then
                bChanged = True
                Exit For
            End If
        Next i

' Every non-empty call reaches this label, so the next call always compares against the selection
' seen here.
Changed:
        'Save the current data in a static variable
        selectionVector = newSelectionVector
        lastCell = newCell
        lastNewNumCells = newNumCells
        lastNewCellCaption = newCellCaption

        SameSelection = Not bChanged

    End Function


    ''' <summary>
    ''' Shared handler for the priority submenu and all six priority buttons. Without an immediate
    ''' image, it tags the selected images with the item's Tag. With one, it applies the priority to
    ''' that image and redraws the preview.
    ''' </summary>
    Private Sub btnPriority01_ItemClick(ByVal sender As Object, ByVal e As ItemClickEventArgs) Handles subPriority.ItemClick, btnPriority01.ItemClick, btnPriority02.ItemClick, btnPriority03.ItemClick, btnPriority04.ItemClick, btnPriority05.ItemClick, btnPriority00.ItemClick
        Dim iItem As Integer
        If (DP.oImmediateImage Is Nothing) Then
            iItem = e.Item.Tag
            ' Tags outside 0 to 9 are ignored, so an item without a numeric tag in that range
            ' changes nothing.
            If iItem >= 0 AndAlso iItem <= 9 Then
                Call frmMain.pubImages.TagSelected(CInt(e.Item.Tag), "")
            End If
        Else
            ' With an immediate image the tag is applied without the range check used above.
            DP.oImmediateImage.MakePriority(DirectCast(e.Item.Tag, Integer), "", True)
            Call dpImaging.previewDrawSelected(CInt(e.Item.Tag))
        End If


    End Sub

    ''' <summary>
    ''' Both sort buttons share this handler. The clicked item's identity picks ascending for
    ''' btnSortAZ and descending otherwise, and the cursor is reset in Finally even if sorting
    ''' fails.
    ''' </summary>
    Private Sub btnSortByFileName_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSortAZ.ItemClick, btnSortZA.ItemClick
        Dim oItem As BarLargeButtonItem
        Dim nOrder As System.Windows.Forms.SortOrder
        oItem = DirectCast(e.Item, BarLargeButtonItem)
        If (oItem Is btnSortAZ) Then
            nOrder = SortOrder.Ascending
        Else
            nOrder = SortOrder.Descending
        End If

        Try
            Cursor.Current = Cursors.WaitCursor

            resCode.fMain.SetMainStatus("Sorting...", "", "")
            Select Case nOrder
                Case Windows.Forms.SortOrder.Ascending
                    resCode.fMain.sortTable(clImgView.SortOrderValue.SORT_NAME_ASCENDING, True)

                Case Windows.Forms.SortOrder.Descending
                    resCode.fMain.sortTable(clImgView.SortOrderValue.SORT_NAME_DESCENDING, True)

            End Select

        Catch ex As Exception
            dpEx(ex, "Failed to find image items", True)

        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub

#End Region

End Class
End Namespace
