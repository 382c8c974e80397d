' Toolbar, menu, mouse and keyboard handlers for the LightTable control, and nearly every one acts
' on the shared image view frmMain.pubImages. The four sort handlers share one pipeline: they copy
' ImgCollection into an ArrayList, sort it with a comparer, renumber each image's lIndex from 1,
' rebuild a keyed SortedList, record the sort order on the view and call DisplayCollection with
' it. Layout buttons persist their tag and route through imgMode, which presses the matching
' button and redraws the view. Typed keywords flow from ProcessNewValue, which finds or creates
' each one, into AssignKeyword, which adds it to every selected image and saves that image's
' metadata. The find-by-date handler reads the first selected image's capture date and shows the
' matching images as a search result.
Imports System.Windows.Forms
Imports System.ComponentModel
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DigitalPro.dpImaging


Namespace DigitalPro
Partial Class LightTable
    Inherits DevExpress.XtraEditors.XtraUserControl

    ''' <summary>
    ''' Serves both date buttons; the clicked item alone decides the direction, and the rest of the
    ''' pipeline is the same as the other sort handlers.
    ''' </summary>
    Private Sub btnSortByFileDate_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSortDateNewest.ItemClick, btnSortOldestFirst.ItemClick

        Dim iSortType As System.Windows.Forms.SortOrder

        Dim bLB As DevExpress.XtraBars.BarLargeButtonItem

        bLB = e.Item

        ' Reference comparison, so every item other than btnSortOldestFirst sorts descending;
        ' clicking btnSortDateNewest gives SortOrder.Descending.
        If bLB Is btnSortOldestFirst Then iSortType = SortOrder.Ascending Else iSortType = SortOrder.Descending

        Try

            ' The ArrayList constructor copies the values, so sorting reorders only this copy and
            ' not ImgCollection itself.
            Dim Images As ArrayList = New ArrayList(frmMain.pubImages.ImgCollection.Values)
            Dim thisimage As clImage

            Dim iCounter As Integer
            Images.Sort(New compareFileDate(iSortType))

            iCounter = 1

            Dim tmpSortList As SortedList

            tmpSortList = New SortedList

            ' Sorted position becomes lIndex and the key; three images sorted as A, B, C get
            ' lIndex 1, 2, 3 and keys dpKey(1), dpKey(2), dpKey(3), and the SortedList orders
            ' entries by those keys.
            For Each thisimage In Images
                thisimage.lIndex = iCounter
                DP.dpImageAdd(tmpSortList, thisimage, DP.dpKey(iCounter))
                iCounter += 1
            Next

            fMain.SetMainStatus("Sorting...", "", "")

            'Set the sort order for the img lists in the future
            Select Case iSortType
                ' Stored on the view so later list rebuilds keep the order chosen here, not only
                ' this display.
                Case SortOrder.Ascending
                    frmMain.pubImages.SortOrder = clImgView.SortOrderValue.SORT_DATE_ASCENDING
                Case SortOrder.Descending
                    frmMain.pubImages.SortOrder = clImgView.SortOrderValue.SORT_DATE_DESCENDING
            End Select

            frmMain.pubImages.DisplayCollection(tmpSortList, 0)

        Catch ex As Exception
            DP.dpEx(ex, "Failed to find image items", True)
        End Try

    End Sub
    ''' <summary>
    ''' Same copy, sort, renumber and display pipeline as the date sort, using comparePriority with
    ''' a fixed descending priority order recorded on the view.
    ''' </summary>
    Private Sub btnSortByPriority_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSortPriority.ItemClick
        Try

            Dim Images As ArrayList = New ArrayList(frmMain.pubImages.ImgCollection.Values)
            Dim thisimage As clImage

            Dim iCounter As Integer
            Images.Sort(New comparePriority)

            iCounter = 1

            Dim tmpSortList As SortedList

            tmpSortList = New SortedList

            For Each thisimage In Images
                thisimage.lIndex = iCounter
                DP.dpImageAdd(tmpSortList, thisimage, DP.dpKey(iCounter))
                iCounter += 1
            Next

            fMain.SetMainStatus("Sorting...", "", "")

            frmMain.pubImages.SortOrder = clImgView.SortOrderValue.SORT_PRIORITY_DESCENDING
            frmMain.pubImages.DisplayCollection(tmpSortList, 0)

        Catch ex As Exception
            DP.dpEx(ex, "Failed to find image items", True)
        End Try
    End Sub

    ''' <summary>
    ''' Capture-date sorting has no ascending button; the comparer always gets Descending and the
    ''' view records SORT_CAPTURE_DESCENDING.
    ''' </summary>
    Private Sub btnSortByCaptureDate_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSortCaptureDate.ItemClick
        Try

            Dim Images As ArrayList = New ArrayList(frmMain.pubImages.ImgCollection.Values)
            Dim thisimage As clImage

            Dim iCounter As Integer
            Images.Sort(New compareCaptureDate(SortOrder.Descending))
            iCounter = 1

            Dim tmpSortList As SortedList

            tmpSortList = New SortedList

            For Each thisimage In Images
                thisimage.lIndex = iCounter
                DP.dpImageAdd(tmpSortList, thisimage, DP.dpKey(iCounter))
                iCounter += 1
            Next

            fMain.SetMainStatus("Sorting...", "", "")

            frmMain.pubImages.SortOrder = clImgView.SortOrderValue.SORT_CAPTURE_DESCENDING
            frmMain.pubImages.DisplayCollection(tmpSortList, 0)

        Catch ex As Exception
            DP.dpEx(ex, "Failed to find image items", True)
        End Try
    End Sub


    ''' <summary>
    ''' Pressing the toggle may first show a warning; releasing it calls DisplayPriority(True) with
    ''' no prompt.
    ''' </summary>
    Private Sub btnShowPriority_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnShowPriority.ItemClick
        Dim bValue As Boolean = True
        If btnShowPriority.Down = True Then
            Dim dbResponse As DialogResult
            Dim fWarning As frmWarning
            fWarning = New frmWarning("ShowOnlyTagged")
            If Not fWarning Is Nothing Then
                ' When bShow is False the dialog is skipped, dbResponse keeps its default
                ' DialogResult.None, and the filter is applied as if confirmed.
                If fWarning.bShow Then
                    dbResponse = fWarning.ShowDialog(Me)
                End If
                If dbResponse = DialogResult.Cancel Then
                    bValue = False
                End If
                fWarning.Dispose()
            End If

            ' Only a Cancel from the warning stops the filter; any other result calls
            ' DisplayPriority(False).
            If bValue Then
                frmMain.pubImages.DisplayPriority(False)
            End If

        Else
            frmMain.pubImages.DisplayPriority(True)
        End If
    End Sub


    ''' <summary>
    ''' Runs on every edit of the box, so the view jumps as the user types; GotoImage matches with
    ''' "Contains" and a negative result only beeps.
    ''' </summary>
    Private Sub btnGoto_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGoto.EditValueChanged
        Dim iFind As Integer
        ' And evaluates both sides, but CStr of Nothing yields an empty string, so a cleared box
        ' raises no error and is simply skipped.
        If (Not btnGoto.EditValue Is Nothing) And CStr(btnGoto.EditValue) <> "" Then
            iFind = frmMain.pubImages.GotoImage(btnGoto.EditValue, "Contains")
            If iFind < 0 Then
                Beep()
            End If
        End If

    End Sub

    Private Sub btnRotateLeft_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles subRotate.ItemClick, btnRotateLeft.ItemClick, btnRotateRight.ItemClick
        Try
            ' A Nothing tag converts to 0, so the parent subRotate item rotates nothing. Any
            ' exception is reported and Finally restores the cursor.
            Dim iRotateDirection As Integer = e.Item.Tag
            ' Any nonzero tag counts as True, so positive and negative direction values both reach
            ' RotateSelected.
            If iRotateDirection Then
                Me.Cursor = Cursors.WaitCursor
                frmMain.pubImages.RotateSelected(iRotateDirection)
            End If
        Catch ex2 As Exception
            DP.dpEx(ex2, "Failed to rotate images", True)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' The clicked item's tag is the layout mode number; it is saved to the application's registry
    ''' options before the layout is applied, so the choice persists.
    ''' </summary>
    Private Sub btnLayout_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnLayoutSlide5.ItemClick, btnLayoutSlide4.ItemClick, btnLayoutPanorama.ItemClick, btnLayoutFixed200.ItemClick, btnLayoutThumbnails.ItemClick, btnLayoutSlideVerticalWide.ItemClick, btnLayoutSlideVertical.ItemClick, btnLayoutSlide2x2.ItemClick
        Dim iMode As Integer
        iMode = e.Item.Tag
        ' Format with an empty format string writes the plain number, so tag 6 is stored as "6"
        ' and imgMode(6) then presses btnLayoutThumbnails.
        SaveSetting(SPLicense.RegName, "Options", "light_table_style", Format(iMode, ""))
        imgMode(iMode)
    End Sub


    ''' <summary>
    ''' Tags 0 to 4 open the image in an editor and 10 to 14 open the RAW file; the last digit picks
    ''' editor slot 1 to 4, and the default buttons (0 and 10) use slot 1.
    ''' </summary>
    Private Sub btnEditEditor1_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnEditEditor1.ItemClick, btnEditEditor2.ItemClick, btnEditEditor3.ItemClick, btnEditEditor4.ItemClick, btnEditEditorDefault.ItemClick, btnImageEditRawDefault.ItemClick, btnImageEditRawEditor1.ItemClick, btnImageEditRawEditor2.ItemClick, btnImageEditRawEditor3.ItemClick, btnImageEditRawEditor4.ItemClick

        Dim bLB As DevExpress.XtraBars.BarLargeButtonItem

        Dim bRAW As Boolean

        Try
            bLB = e.Item

            Dim editor As String
            Select Case CInt(bLB.Tag)
                ' When the configured path does not exist, editor stays Nothing and is still
                ' passed to EditSelected.
                Case 0, 1, 10, 11
                    If System.IO.File.Exists(PS.GetEditorLocation(1)) Then
                        editor = PS.GetEditorLocation(1)
                    End If
                Case 2, 12
                    If System.IO.File.Exists(PS.GetEditorLocation(2)) Then
                        editor = PS.GetEditorLocation(2)
                    End If
                Case 3, 13
                    If System.IO.File.Exists(PS.GetEditorLocation(3)) Then
                        editor = PS.GetEditorLocation(3)
                    End If
                Case 4, 14
                    If System.IO.File.Exists(PS.GetEditorLocation(4)) Then
                        editor = PS.GetEditorLocation(4)
                    End If
            End Select

            ' Example: tag 12 picks slot 2 and sets bRAW, while tag 2 picks the same slot for the
            ' normal image.
            If CInt(bLB.Tag) >= 10 Then bRAW = True Else bRAW = False

            frmMain.pubImages.EditSelected(editor, False, bRAW)
        Catch ex As Exception
            DP.dpEx(ex, "Failed to launch editor", False)
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Mode 3 is not wired to btnLayout_ItemClick; it opens the folder through the view and is also
    ''' the only mode that imgMode does not redraw.
    ''' </summary>
    Private Sub btnLayoutWindowsFolder_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnLayoutWindowsFolder.ItemClick
        frmMain.pubImages.ExploreFolder()
    End Sub

    ''' <summary>
    ''' Pending edits are saved before the selection moves, then the hit cell is selected so
    ''' GlyphHit works on it with the glyph's userData.
    ''' </summary>
    Private Sub ImgList_CellGlyphHit(ByVal sender As System.Object, ByVal e As AxIMGLISTLib._DImgListEvents_CellGlyphHitEvent) Handles ImgList.CellGlyphHit
        Try
            fMain.SaveChanges()

            frmMain.pubImages.SelectCells(e.cell, 1, True)
            frmMain.pubImages.GlyphHit(fMain, e.userData)
        Catch ex As Exception
            DP.dpEx(ex, "Failed in Glyph Hit", False)
        End Try

    End Sub


    ''' <summary>
    ''' The four property buttons share one handler; each item's tag tells DisplayPropsForm which
    ''' page to open.
    ''' </summary>
    Private Sub btnImagePropertiesEXIF_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnImagePropertiesEXIF.ItemClick, btnImagePropertiesIPTC.ItemClick, btnImagePropertiesGPS.ItemClick, btnImagePropertiesHistory.ItemClick
        fMain.DisplayPropsForm(e.Item.Tag)
    End Sub


    ''' <summary>
    ''' A new frmBatchCaption is created for each click and stored on fMain; init must run before
    ''' the modal ShowDialog.
    ''' </summary>
    Private Sub btnImageBatchCaption_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnImageBatchCaption.ItemClick
        If SPLicense.IsPro Then
            fMain.fBatchCaption = New frmBatchCaption
            fMain.fBatchCaption.init()
            fMain.fBatchCaption.ShowDialog()
        Else
            DevExpress.XtraEditors.XtraMessageBox.Show("Batch captioning is only available in the Pro Edition. Please see your " & SPLicense.AppName & " reseller to upgrade.", "Upgrade", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' The second argument is True only while Alt is held at click time; whether the recycle bin is
    ''' used comes from the settings.
    ''' </summary>
    Private Sub btnImageDelete_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnImageDelete.ItemClick
        Dim bShiftKey As Boolean

        If (Control.ModifierKeys And Keys.Alt) = Keys.Alt Then
            bShiftKey = True
        Else
            bShiftKey = False
        End If

        frmMain.pubImages.DeleteSelected(DP.dpSettings_Renamed.bUseRecycleBin, bShiftKey)
    End Sub


    Private Sub btnConvertBatchPS_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnConvertBatchPS.ItemClick
        PS.BatchConvertImages(frmMain.pubImages)
    End Sub

    ''' <summary>
    ''' Owner-draws the side bar of the Layout sub-menu: a blue base, a vertical gradient over it,
    ''' then the caption in vertical text; e.Handled stops the default painting.
    ''' </summary>
    Private Sub BarSubItem1_PaintMenuBar(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.BarCustomDrawEventArgs) Handles subLayout.PaintMenuBar
        Dim brushBlue As System.Drawing.SolidBrush = New SolidBrush(Color.Blue)
        e.Graphics.FillRectangle(brushBlue, e.Bounds)
        brushBlue.Dispose()

        ' The gradient runs from fully transparent black at the top to solid blue, so it blends
        ' over the blue fill already drawn.
        Dim linGradient As Drawing2D.LinearGradientBrush = New Drawing2D.LinearGradientBrush(e.Bounds, System.Drawing.Color.FromArgb(0, 0, 0, 0), System.Drawing.Color.Blue, Drawing2D.LinearGradientMode.Vertical)
        e.Graphics.FillRectangle(linGradient, e.Bounds)
        linGradient.Dispose()
        'we've done our backdrop

        Dim objBarItem As DevExpress.XtraBars.BarItem
        Dim sParsedCaption As String
        Dim RectF As System.Drawing.RectangleF, sformat As Drawing.StringFormat
        sformat = New Drawing.StringFormat

        sformat.Alignment = StringAlignment.Near
        sformat.LineAlignment = StringAlignment.Center
        ' DirectionVertical combined with the 180-degree rotation below makes the text read from
        ' bottom to top along the bar.
        sformat.FormatFlags = sformat.FormatFlags Or StringFormatFlags.DirectionVertical
        e.Graphics.RotateTransform(180)

        RectF = New System.Drawing.RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height)
        ' Rotation turns about the origin, so the rectangle is moved by minus its size to land
        ' back on the bar; bounds 0,0,24,300 are drawn at -24,-300 and appear at 0 to 24, 0 to
        ' 300.
        RectF.Offset(-RectF.Width, -RectF.Height)

        objBarItem = sender
        ' Removes the ampersand mnemonic markers, so a caption "&Layout" is drawn as "Layout
        ' menu".
        sParsedCaption = objBarItem.Caption.Replace("&", "") & " menu"

        Dim fontCaption As System.Drawing.Font = New System.Drawing.Font("Verdana", 11, System.Drawing.FontStyle.Bold)
        Dim brushWhite As System.Drawing.SolidBrush = New SolidBrush(Color.White)
        e.Graphics.DrawString(sParsedCaption, fontCaption, brushWhite, RectF, sformat)
        fontCaption.Dispose()
        brushWhite.Dispose()
        sformat.Dispose()
        ' Undoes the rotation so later painting on the same Graphics is not upside down.
        e.Graphics.ResetTransform()
        e.Handled = True

    End Sub


    ''' <summary>
    ''' Same sort pipeline as the other sort buttons, ordered by compareFileExtension, with the
    ''' file-type order recorded on the view.
    ''' </summary>
    Private Sub btnSortFileType_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSortFileType.ItemClick
        Try

            Dim Images As ArrayList = New ArrayList(frmMain.pubImages.ImgCollection.Values)
            Dim thisimage As clImage

            Dim iCounter As Integer
            Images.Sort(New compareFileExtension)
            iCounter = 1

            Dim tmpSortList As SortedList

            tmpSortList = New SortedList

            For Each thisimage In Images
                thisimage.lIndex = iCounter
                DP.dpImageAdd(tmpSortList, thisimage, DP.dpKey(iCounter))
                iCounter += 1
            Next

            fMain.SetMainStatus("Sorting...", "", "")

            frmMain.pubImages.SortOrder = clImgView.SortOrderValue.SORT_FILE_TYPE_DESCENDING
            frmMain.pubImages.DisplayCollection(tmpSortList, 0)

        Catch ex As Exception
            DP.dpEx(ex, "Failed to find image items", True)
        End Try
    End Sub

    ''' <summary>
    ''' Releases the priority toggle only; DisplayPriority is not called from here.
    ''' </summary>
    Friend Sub ClearFilters()
        btnShowPriority.Down = False

    End Sub


    ''' <summary>
    ''' Redraws the current collection from position 0 without re-sorting or rebuilding keys.
    ''' </summary>
    Private Sub btnLayoutRefresh_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnLayoutRefresh.ItemClick

        Dim bLB As DevExpress.XtraBars.BarLargeButtonItem
        bLB = e.Item

        Try
            frmMain.pubImages.DisplayCollection(frmMain.pubImages.ImgCollection, 0)
        Catch ex As Exception
            DP.dpEx(ex, "Failed to find image items", True)
        End Try

    End Sub

    Private Sub btnSelectAll_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSelectAll.ItemClick

        ' Passes cell -1 with False, whereas the glyph handler passes a real cell and True.
        frmMain.pubImages.SelectCells(-1, 1, False)


    End Sub

    ''' <summary>
    ''' Stores the mode, presses its layout button, then redraws for every mode but 3; a value
    ''' outside 0 to 8 is stored but presses no button and redraws nothing.
    ''' </summary>
    Public Sub imgMode(ByRef iDesiredMode As Integer)

        pcurrentImageArea = iDesiredMode
        Select Case iDesiredMode
            Case 0
                btnLayoutSlide5.Down = True
            Case 1
                btnLayoutSlide4.Down = True
            Case 2
                btnLayoutSlide2x2.Down = True
            Case 3
                btnLayoutWindowsFolder.Down = True
            Case 4
                btnLayoutSlideVertical.Down = True
            Case 5
                btnLayoutSlideVerticalWide.Down = True
            Case 6
                btnLayoutThumbnails.Down = True
            Case 7
                btnLayoutPanorama.Down = True
            Case 8
                btnLayoutFixed200.Down = True
        End Select

        Select Case iDesiredMode
            Case 0, 1, 2, 4, 5, 6, 7, 8
                frmMain.pubImages.ImgList.Visible = True
                ' With no folder set, the view is showing a collection such as search results, so
                ' that collection is redrawn; otherwise the folder display is reloaded.
                If frmMain.pubImages.FileFolder Is Nothing Then
                    frmMain.pubImages.DisplayCollection(frmMain.pubImages.ImgCollection, 0)
                Else
                    frmMain.pubImages.DisplayFolder("", False, False, False)

                End If

        End Select

    End Sub


    ''' <summary>
    ''' Only writes a log entry; scrolling is not changed here.
    ''' </summary>
    Private Sub ImgList_ScrollTrack(ByVal sender As System.Object, ByVal e As AxIMGLISTLib._DImgListEvents_ScrollTrackEvent) Handles ImgList.ScrollTrack
        DP.dpLog("Got Scroll Track", "", False)
    End Sub

    Protected Overrides Sub OnMouseWheel(ByVal e As System.Windows.Forms.MouseEventArgs)
        'Detect Mouse Wheel scroll and ensure Light Table scrolls
        Static bInWheel As Boolean = False

        If bInWheel Then
            Return
        End If
        bInWheel = True
        Try
            ' Focus is tried on the image list first and then on the control; if neither takes
            ' focus, nothing scrolls.
            If Not ImgList.Focus() AndAlso Not Me.Focus() Then
                Return
            End If
            ImgList.ScrollIncrement = -1

            ' A negative Delta (wheel turned toward the user) calls ScrollView(5), a positive one
            ' calls ScrollView(4).
            If e.Delta < 0 Then
                ImgList.ScrollView(5)
            Else
                ImgList.ScrollView(4)
            End If
            ImgList.ScrollIncrement = -1
        Catch ex As Exception
            DP.dpEx(ex, "Error in MouseWheel", False)
        Finally
            bInWheel = False
        End Try
    End Sub

    ''' <summary>
    ''' Button 0 does nothing; button 1 looks up the text in btnKeywordAdd among the lookup rows and
    ''' assigns the matching keyword.
    ''' </summary>
    Private Sub RepositoryItemLookUpEditKeyword_ButtonClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles RepositoryItemLookUpEditKeyword.ButtonClick
        Select Case e.Button.Index
            Case 0

            Case 1
                Try
                    Dim NewKeyword As imageDB.Keyword

                    ' No matching row gives Nothing, so unknown text is ignored here; new keywords
                    ' are created only through ProcessNewValue.
                    NewKeyword = RepositoryItemLookUpEditKeyword.GetDataSourceRowByDisplayValue(btnKeywordAdd.EditValue)
                    If Not NewKeyword Is Nothing Then
                        AssignKeyword(NewKeyword)
                    End If
                Catch ex As Exception
                    DP.dpEx(ex, "Failed to find keyword in lookup", False)
                End Try

        End Select

    End Sub
    ''' <summary>
    ''' Applies one keyword to every selected image in turn: load its metadata, add a ThreadSafe
    ''' copy of the keyword, update the keyword tree, then save that image.
    ''' </summary>
    Private Sub AssignKeyword(ByVal NewKeyword As imageDB.Keyword)
        Try

            Dim thisimage As clImage

            ' An exception stops the loop, so images after the failing one keep their old keywords
            ' while earlier ones stay saved.
            For Each thisimage In frmMain.pubImages.mSelectedImages.Values
                thisimage.MetaLoad(DP.DPDB.dbSession, False, True, False, False)
                If Not NewKeyword Is Nothing Then
                    Dim asiKeyword As imageDB.Keyword

                    asiKeyword = DP.DPDB.ThreadSafe(NewKeyword, False)

                    thisimage.Meta.AddKeyword(asiKeyword, False, False)

                    fMain.treeKeywords.AssignKeyword(asiKeyword)

                    thisimage.MetaSave(True)

                End If

            Next

            ' Set after the loop even when no image was selected.
            KeywordEdited = True

        Catch ex As Exception
            DP.dpEx(ex, "Failed to assign keyword", False)
        End Try
    End Sub
    Private Sub RepositoryItemLookUpEditKeyword_ProcessNewValue(ByVal sender As System.Object, ByVal e As DevExpress.XtraEditors.Controls.ProcessNewValueEventArgs) Handles RepositoryItemLookUpEditKeyword.ProcessNewValue
        'Find or create each typed keyword and assign it to the selected images

        Try
            Dim slist() As String
            Dim s2 As String = e.DisplayValue
            ' A comma-separated entry is handled piece by piece; "red, blue,," yields "red" and
            ' "blue" once trimmed, and the empty pieces are skipped.
            slist = Split(s2, ",")
            Dim dlgResult As DialogResult

            Dim NewKeyword As imageDB.Keyword
            Dim sText As String

            For Each sText In slist
                sText = Trim(sText)
                If sText <> "" Then
                    ' The keyword text is used as the object key, so an existing keyword is reused
                    ' without a prompt.
                    If Not DP.DPDB.dbSession.GetObjectByKey(GetType(imageDB.Keyword), sText) Is Nothing Then
                        NewKeyword = DP.DPDB.dbSession.GetObjectByKey(GetType(imageDB.Keyword), sText)

                        dlgResult = DialogResult.Yes

                    Else
                        dlgResult = DevExpress.XtraEditors.XtraMessageBox.Show("Do you wish to create a new keyword: " & sText & " and assign it to your selected images?", "Add Keyword", MessageBoxButtons.YesNo)
                        If dlgResult = DialogResult.Yes Then
                            NewKeyword = DP.DPDB.CreateKeyword(sText, "", True)

                            ' Adding the new keyword to the lookup's data source lets it be picked
                            ' from the list afterwards.
                            CType(Me.RepositoryItemLookUpEditKeyword.DataSource, DevExpress.Xpo.XPCollection).Add(NewKeyword)
                        End If
                    End If

                    ' Answering No leaves dlgResult at No, so a keyword left over from an earlier
                    ' piece is not assigned again.
                    If dlgResult = DialogResult.Yes Then
                        If Not NewKeyword Is Nothing Then
                            AssignKeyword(NewKeyword)
                        End If
                    End If
                End If

                ' Set inside the loop, so it is set as soon as any piece is visited, empty or not.
                e.Handled = True
            Next

        Catch ex As Exception
            DP.dpEx(ex, "Failed to add new keyword", False)
        End Try

    End Sub

    Private Sub editCaption_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles editCaption.EditValueChanged
        ' Only marks the caption as changed; the flag is read elsewhere.
        CaptionEdited = True
    End Sub

    ''' <summary>
    ''' S tags the selected images with 5 and C with 0; Handled stops any further processing of
    ''' those keys.
    ''' </summary>
    Private Sub LightTable_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Dim akey As Keys = e.KeyCode
        Select Case akey
            Case Keys.S
                TagSelected(5)
                e.Handled = True
            Case Keys.C
                TagSelected(0)
                e.Handled = True
        End Select


    End Sub

    ''' <summary>
    ''' Finds images near the capture date of the first selected image; the clicked item's tag
    ''' string picks the time span and the label shown with the results.
    ''' </summary>
    Private Sub btnFindByDateMinute_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnFindByDateMinute.ItemClick, btnFindByDateHour.ItemClick, btnFindByDateDay.ItemClick, btnFindByDateWeek.ItemClick, btnFindByDateMonth.ItemClick
        Dim SearchResults As DevExpress.Xpo.XPCollection
        Dim sDate As String
        Dim sResultText As String
        Dim tResult As TimeSpan
        Dim dbmeta As DigitalPro.imageDB.ImageMetaData
        Dim thisimage As clImage

        'Handle the "find by date" events.

        Try

            Dim tmpSortList As SortedList
            tmpSortList = New SortedList
            SearchResults = New DevExpress.Xpo.XPCollection

            'If image is selected:
            pubImagesGetSelected(tmpSortList)
            ' Exit Sub inside Try still runs Finally, so the cursor is reset even when nothing is
            ' selected.
            If tmpSortList.Count = 0 Then Exit Sub 'no? exit out
            ' Only the first entry in the selection's key order is used; any other selected images
            ' are ignored.
            thisimage = tmpSortList.GetByIndex(0)

            dbmeta = thisimage.Meta

            sResultText = "by Day"
            Dim sFindType As String = CType(e.Item, DevExpress.XtraBars.BarLargeButtonItem).Tag
            ' Example: "SameWeek" gives a 7-day span and a short-date label. An unmatched tag
            ' leaves a zero span, sDate as Nothing and the label "by Day".
            Select Case sFindType
                Case "SameMinute"
                    tResult = New TimeSpan(0, 1, 0)
                    sResultText = "with Minute: "
                    sDate = dbmeta.CaptureDate.ToString
                Case "SameHour"
                    tResult = New TimeSpan(1, 0, 0)
                    sResultText = "with Hour: "
                    sDate = dbmeta.CaptureDate.ToString
                Case "SameDay"
                    tResult = New TimeSpan(1, 0, 0, 0)
                    sResultText = "with Day: "
                    sDate = dbmeta.CaptureDate.ToShortDateString
                Case "SameWeek"
                    tResult = New TimeSpan(7, 0, 0, 0)
                    sResultText = "within Week: "
                    sDate = dbmeta.CaptureDate.ToShortDateString
                Case "SameMonth"
                    tResult = New TimeSpan(31, 0, 0, 0)
                    sResultText = "within Month: "
                    sDate = dbmeta.CaptureDate.ToShortDateString
            End Select

            fMain.Cursor = Cursors.WaitCursor

            ' Nothing from the search shows no result; the Finally block resets the cursor even if
            ' the search throws.
            SearchResults = ImageFind.FindDateByImage(Nothing, dbmeta, tResult)
            fMain.Cursor = Cursors.Default
            If Not SearchResults Is Nothing Then
                frmMain.pubImages.DisplayImages(SearchResults, "Find by Date", sResultText & sDate)
            End If
        Catch ex As Exception
            DP.dpEx(ex, "Unable to handle search request", False)
        Finally
            fMain.Cursor = Cursors.Default
        End Try


    End Sub

    ''' <summary>
    ''' Fills the caller's list with the view's current selection; the list is passed ByRef.
    ''' </summary>
    Private Sub pubImagesGetSelected(ByRef tmpSortList As SortedList)
        frmMain.pubImages.GetSelected(tmpSortList)
    End Sub

    ''' <summary>
    ''' Empty handler; keys typed in the keyword lookup get no extra handling here.
    ''' </summary>
    Private Sub RepositoryItemLookUpEditKeyword_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles RepositoryItemLookUpEditKeyword.KeyDown

    End Sub

End Class
End Namespace
