' Handles the main form's sort and menu commands. Sorting stores the chosen order in the registry,
' keeps the form and light-table sort buttons in step, and redisplays the image collection. File,
' edit, view and tool handlers mostly create a dialog once and reuse it, or pass a menu item's Tag
' value to the image collection. The lossless JPEG handler rewrites each selected file on disk
' through a temporary file, then updates the orientation tag, the preview file, the grid cell and
' the open preview window, in that order. Selection and priority changes go through pubImages,
' which the other handlers also share.
Imports DigitalPro.clImage.PropTypeConstants
Imports DigitalPro.clImgView.MergeConstants
Imports DigitalPro.clCollectionEXT.ImageMarkTypeValues
Imports DigitalPro.clCollectionEXT.ImageMarkValues
Imports System.Collections.Generic
Imports System.Threading
Imports System.Text
Imports System.IO
Imports System.IO.Path
Imports Atalasoft.Imaging
Imports Atalasoft.Imaging.ColorManagement
Imports Atalasoft.Imaging.Codec.Pdf
Imports Atalasoft.Imaging.ImageProcessing
Imports Atalasoft.Imaging.ImageProcessing.Filters
Imports Atalasoft.Imaging.Drawing
Imports Atalasoft.Imaging.WinControls
Imports Atalasoft.Imaging.WinControls.Tools
Imports Atalasoft.Imaging.Codec
Imports Atalasoft.Shared
Imports System.Math
Imports System.Collections.ObjectModel
Imports System.Management
Imports psEXIF
Imports DigitalPro.fileCode
Imports DigitalPro.dpWorkspace
Imports DigitalPro.drawCode
Imports DigitalPro.dpSEL
Imports DigitalPro.dpSlideShow
Imports DigitalPro.clImgUndo
Imports DigitalPro.dpUtil
Imports DigitalPro.clImgView
Imports DigitalPro.dpImaging
Imports DigitalPro.MergeConstants
Imports DigitalPro.dpDataset
Imports DigitalPro.dpTreeView
Imports DigitalPro.FrmFolderBrowse
Imports DigitalPro.frmSendImage
Imports DigitalPro.frmCustomNaming
Imports DigitalPro.frmBrand
Imports DigitalPro.frmEXIF
Imports DigitalPro.frmIPTC
Imports DigitalPro.gridCode
Imports DigitalPro.iccCode
Imports System.Messaging
Imports DigitalPro.FolderBrowse.dlgFolderBrowse
Imports DigitalPro.webCode
Imports PostageStudio
Imports PostageStudio.Examples
Imports PostageStudio.PostageApp
Imports PostageStudio.PostageSoft
Imports PostageStudio.Endicia
Imports DigitalPro.dpLocality
Imports DigitalPro.screenUtils
Imports DigitalPro.StatusForm
Imports Atalasoft.Annotate
Imports Atalasoft.Annotate.Layers
Imports Atalasoft.Annotate.UI
Imports Atalasoft.Annotate.Tools
Imports SkySoftware.FolderView
Imports SkySoftware.Shell
Imports DevExpress.XtraBars
Imports DevExpress.XtraGrid
Imports DevExpress.XtraEditors

Namespace DigitalPro
Partial Friend Class frmMain
    Inherits XtraForm
#Region "Sort System"
    ''' <summary>
    ''' Persists the order, marks the matching button on both toolbars, sets the collection's order
    ''' and optionally redisplays. Index and bRefresh are declared ByRef but are only read here.
    ''' </summary>
    Friend Sub sortTable(ByRef Index As SortOrderValue, ByRef bRefresh As Boolean)
        'sorts the pubImages collection by the index specified

        Select Case Index
            ' The order is stored as Str of its numeric value, which for a non-negative value
            ' carries a leading space (for example Str(3) gives " 3"). Whatever reads
            ' LightTableSort back has to accept that form.
            Case SortOrderValue.SORT_DATE_ASCENDING
                SaveSetting(SPLicense.RegName, "Settings", "LightTableSort", Str(SortOrderValue.SORT_DATE_ASCENDING))
            Case SortOrderValue.SORT_DATE_DESCENDING
                SaveSetting(SPLicense.RegName, "Settings", "LightTableSort", Str(SortOrderValue.SORT_DATE_DESCENDING))
            Case SortOrderValue.SORT_NAME_ASCENDING
                SaveSetting(SPLicense.RegName, "Settings", "LightTableSort", Str(SortOrderValue.SORT_NAME_ASCENDING))
            Case SortOrderValue.SORT_NAME_DESCENDING
                SaveSetting(SPLicense.RegName, "Settings", "LightTableSort", Str(SortOrderValue.SORT_NAME_DESCENDING))
            Case SortOrderValue.SORT_CAPTURE_DESCENDING
                SaveSetting(SPLicense.RegName, "Settings", "LightTableSort", Str(SortOrderValue.SORT_CAPTURE_DESCENDING))
            Case SortOrderValue.SORT_PRIORITY_DESCENDING
                SaveSetting(SPLicense.RegName, "Settings", "LightTableSort", Str(SortOrderValue.SORT_PRIORITY_DESCENDING))
        End Select
        ' The main form's button and the light table's button are set separately so both toolbars
        ' show the same active sort.
        Select Case Index
            Case SortOrderValue.SORT_DATE_ASCENDING
                btnDateOldestFirst.Down = True
                cLightTable.btnSortOldestFirst.Down = True
            Case SortOrderValue.SORT_DATE_DESCENDING
                btnDateNewestFirst.Down = True
                cLightTable.btnSortDateNewest.Down = True
            Case SortOrderValue.SORT_NAME_ASCENDING
                btnNameAZ.Down = True
                cLightTable.btnSortAZ.Down = True
            Case SortOrderValue.SORT_NAME_DESCENDING
                btnNameZA.Down = True
                cLightTable.btnSortZA.Down = True
            Case SortOrderValue.SORT_CAPTURE_DESCENDING
                btnSortCaptureDate.Down = True
                cLightTable.btnSortCaptureDate.Down = True
            Case SortOrderValue.SORT_CAPTURE_ASCENDING
            Case SortOrderValue.SORT_PRIORITY_DESCENDING
                btnSortPriority.Down = True
                cLightTable.btnSortPriority.Down = True
        End Select

        ' The order must be set before DisplayFolder runs, because that redisplay uses it. With
        ' bRefresh False only the stored order changes, and the grid keeps its current arrangement
        ' until the next display.
        pubImages.SortOrder = Index
        If bRefresh Then pubImages.DisplayFolder("", True, False, False)
    End Sub
#End Region
    ''' <summary>
    ''' Only the current selections in the keyword and category trees are cleared. Their nodes stay
    ''' in place.
    ''' </summary>
    Friend Sub ClearTrees()
        'clears both trees
        treeKeywords.ClearSelection()
        treeCategories.ClearSelection()
    End Sub
#Region "File Menu"
    ''' <summary>
    ''' Keeps one dialog instance in fFileDialog and reuses it on later calls. If creating it
    ''' throws, the error is reported and nothing is shown.
    ''' </summary>
    Friend Sub LaunchFrmFileDialog(ByVal sDest As String, Optional ByVal aStrings As ArrayList = Nothing)
        'creates the file dialog if needed and shows it
        Try
            If fFileDialog Is Nothing Then fFileDialog = New frmFileDialog
        Catch ex As Exception
            DP.dpEx(ex, "Failed to create file dialog", True)
            Exit Sub
        End Try
        ' Init acts as a gate: the modal dialog opens only when Init returns True for the given
        ' destination and string list.
        If Not fFileDialog Is Nothing AndAlso fFileDialog.Init(sDest, aStrings) Then fFileDialog.ShowDialog()
    End Sub

    'Files
    Private Sub btnFileImages_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnFileImages.ItemClick, btnFileImagesLarge.ItemClick
        Call LaunchFrmFileDialog("", Nothing)
    End Sub

    Private Sub btnFileNewFolder_Click(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnNewFilingFolder.ItemClick
        Try
            FC.CreateNewFolder(True)
        Catch ex As Exception
            ' The message reads the folder tree's selected node to show where the new folder was
            ' meant to go.
            DP.dpEx(ex, "Unable to create new folder in: " & ctlFileImages.folderTree.SelectedNode.Path, True)
        End Try
    End Sub

    ''' <summary>
    ''' Reuses the print dialog unless it was never created or has been disposed, for example after
    ''' the user closed it. Each step is logged, so a failure can be traced to the step where it
    ''' happened.
    ''' </summary>
    Private Sub btnPrintProofSheets_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnPrintProofSheets.ItemClick, btnPrintProofSheetLarge.ItemClick
        Try
            dpLog("Checking existence of print dialog", "", True)
            ' A closed form is disposed and cannot be shown again, so IsDisposed forces a fresh
            ' instance.
            If fPrintDialog Is Nothing OrElse fPrintDialog.IsDisposed Then
                dpLog("Calling new print dialog", "", True)
                fPrintDialog = New frmPrintDialog
            End If
            dpLog("setting print dialog to visible", "", True)
            fPrintDialog.Visible = True
            dpLog("set print dialog to visible", "", True)
            fPrintDialog.BringToFront()
            dpLog("brought print dialog to front", "", True)
        Catch ex As Exception
            ' If showing the existing instance fails, a new one is built and shown. If that also
            ' fails, the handler exits before InitPrint.
            Try
                dpLog("creating new print dialog", "", True)
                fPrintDialog = New frmPrintDialog
                dpLog("created new print dialog", "", True)
            Catch ex1 As Exception
                DP.dpEx(ex, "Unable to create the Print Dialog.", True) : Exit Sub
            End Try
            dpLog("setting print dialog 2 to visible", "", True)
            fPrintDialog.Visible = True
            dpLog("set print dialog 2 to visible", "", True)
        End Try
        ' InitPrint runs only after the dialog is visible, on both the normal path and the
        ' recovery path.
        Call fPrintDialog.InitPrint()
    End Sub
    ''' <summary>
    ''' Gathers the current selection and opens the non-modal submission form with it.
    ''' </summary>
    Private Sub btnSubmitImages_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSubmitImages.ItemClick, btnSubmitImagesLarge.ItemClick
        ' GetSelected fills the sorted list in place. The form receives that list as its
        ' ImageCollection before Init runs.
        Dim sImages As New SortedList : Call pubImages.GetSelected(sImages)

        'create the form if needed and load it with data
        Try
            If fSubmission Is Nothing Then fSubmission = New frmSubmission
            fSubmission.ImageCollection = sImages
        Catch ex As Exception
            ' If the existing instance rejects the assignment, a new form is created and given the
            ' same list.
            fSubmission = New frmSubmission
            fSubmission.ImageCollection = sImages
        End Try
        'Initialize the form and launch it
        Try
            ' When Init returns False the form is not shown and the user gets a message instead.
            If fSubmission.Init() Then
                fSubmission.Show()
                fSubmission.Visible = True
                fSubmission.BringToFront()
            Else
                XtraMessageBox.Show("Unable to load Submission Form", SPLicense.AppName & " Dialog", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
        Catch ex As Exception
            DP.dpEx(ex, "Initializing Submission Form", True)
        End Try
    End Sub

    Private Sub btnExit_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnExit.ItemClick
        'quit program
        DP.Exiting = True
        Background.BackgroundWriteMetaData.Shutdown()
        Me.Close()
        Exit Sub
    End Sub
#End Region
#Region "Edit Menu"
    Private Sub btnSelectAll_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnEditSelectAll.ItemClick
        'selects all cells regardless of filter
        pubImages.SelectCells(-1, 1, False)
        Exit Sub
    End Sub
    Private Sub btnClearSelection_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnEditClearSelection.ItemClick
        'deselects all cells
        SyncLock resCode.fMain.imgListLock
            ' Deselecting all cells here is done while holding the image-list lock, so it does not
            ' run alongside other code that takes imgListLock.
            pubImages.SelectCells(-1, 0, False)
        End SyncLock
    End Sub

    ''' <summary>
    ''' The priority comes from the clicked item's Tag. With no immediate image it is applied to the
    ''' whole selection; otherwise only oImmediateImage is changed and its preview is redrawn.
    ''' </summary>
    Friend Sub btnPriority_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnPriority0.ItemClick, btnPriority1.ItemClick, _
                                                                                                                              btnPriority2.ItemClick, btnPriority3.ItemClick, _
                                                                                                                              btnPriority4.ItemClick, btnPriority5.ItemClick, _
                                                                                                                              btnPriority6.ItemClick, btnPriority7.ItemClick, _
                                                                                                                              btnPriority8.ItemClick, btnPriority9.ItemClick
        'check if we're doing image by image or combined processing
        If oImmediateImage Is Nothing Then
            'manipulate the points
            Select Case e.Item.Tag
                ' Tags outside 0 to 9 are ignored on the collection path.
                Case 0 To 9
                    pubImages.TagSelected(e.Item.Tag, "")
                Case Else
                    'nothing possible
            End Select

        Else
            'image by image
            'manipulate only the immediate image
            oImmediateImage.MakePriority(e.Item.Tag, "", True)
            ' Str turns the Tag into text, which for a non-negative number has a leading space,
            ' and CInt turns it back into an integer for previewDrawSelected.
            Dim oPriority As Integer = CInt(Str(e.Item.Tag))
            previewDrawSelected(oPriority)
        End If
    End Sub

    ''' <summary>
    ''' The Tag of each of the three items picks which properties view DisplayPropsForm opens.
    ''' </summary>
    Private Sub btnImageProperties_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnImagePropertiesEXIF.ItemClick, btnImagePropertiesIPTC.ItemClick, btnEXIFInfo.ItemClick
        DisplayPropsForm(e.Item.Tag)
    End Sub

    ''' <summary>
    ''' The Tag picks the mode: 0 turns color management off, 1 corrects to the screen profile and 2
    ''' soft-proofs through the printer profile. Each mode updates the main preview and, if it
    ''' exists, the separate image preview viewer.
    ''' </summary>
    Private Sub btnColorMgmt_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnColorMgmtOff.ItemClick, btnColorMgmtMonitor.ItemClick, btnColorMgmtProof.ItemClick
        'performs color management tasks when chosen by the user
        Select Case CInt(e.Item.Tag)
            Case 0 'off
                dpSettings_Renamed.sColorCorrect = "Off"
                ' RGB builds an OLE color value, and FromOle turns it into a Color. Off and
                ' monitor modes use mid-gray (128,128,128); proof mode uses near-white
                ' (240,240,240).
                resCode.fMain.comImagePreview.BackColor = ColorTranslator.FromOle(RGB(128, 128, 128))
                SaveSetting(SPLicense.RegName, "ICC", "ColorCorrectMode", "Off")
                resCode.fMain.comImagePreview.ColorManage = False
                If Not fImagePreview Is Nothing Then
                    fImagePreview.ctlImageViewer.ColorManage = False
                End If
            Case 1 'color manage to monitor
                dpSettings_Renamed.sColorCorrect = "ICC"
                XtraMessageBox.Show("Images shown in the preview & slideshow windows will be color corrected to match your display profile.")
                resCode.fMain.comImagePreview.BackColor = ColorTranslator.FromOle(RGB(128, 128, 128))
                ' Monitor mode uses the screen profile as both display and output profile with
                ' perceptual intent, so the preview is corrected to the display only.
                resCode.fMain.comImagePreview.DisplayProfile = ColorProfile.GetProfileFromScreen
                resCode.fMain.comImagePreview.OutputProfile = ColorProfile.GetProfileFromScreen
                resCode.fMain.comImagePreview.RenderingIntent = RenderingIntent.Perceptual
                resCode.fMain.comImagePreview.ColorManage = True
                resCode.fMain.comImagePreview.DisplayProfile = ColorProfile.GetProfileFromScreen
                If Not fImagePreview Is Nothing Then
                    fImagePreview.ctlImageViewer.ColorManage = True
                End If
                SaveSetting(SPLicense.RegName, "ICC", "ColorCorrectMode", "ICC")
            Case 2 'proof
                ' Proofing requires a printer profile path that is set and exists on disk, and a
                ' display profile from the screen. If either is missing, only a message is shown
                ' and the current mode stays.
                If dpSettings_Renamed.sICC_PRINTER <> "" AndAlso IO.File.Exists(dpSettings_Renamed.sICC_PRINTER) Then
                    If Not ColorProfile.GetProfileFromScreen Is Nothing Then
                        dpSettings_Renamed.sColorCorrect = "Proof"
                        XtraMessageBox.Show("Images shown in the preview & slideshow will be soft-proofed through your printer profile.")
                        resCode.fMain.comImagePreview.BackColor = ColorTranslator.FromOle(RGB(240, 240, 240))
                        resCode.fMain.comImagePreview.DisplayProfile = ColorProfile.GetProfileFromScreen
                        ' The printer profile becomes the output profile with relative
                        ' colorimetric intent, so the preview simulates printed output on the
                        ' display.
                        resCode.fMain.comImagePreview.OutputProfile = New ColorProfile(dpSettings_Renamed.sICC_PRINTER)
                        resCode.fMain.comImagePreview.RenderingIntent = RenderingIntent.RelativeColorimetric
                        resCode.fMain.comImagePreview.ColorManage = True
                        resCode.fMain.comImagePreview.DisplayProfile = ColorProfile.GetProfileFromScreen
                        If Not fImagePreview Is Nothing Then
                            fImagePreview.ctlImageViewer.ColorManage = True
                        End If
                    Else
                        XtraMessageBox.Show("You do not have a display profile set in Windows for RalroMex to use to proof your output")
                    End If
                Else
                    XtraMessageBox.Show("Please set your printer profile to an active profile before proofing. Profile currently set to: " & dpSettings_Renamed.sICC_PRINTER)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' The Tag holds the numeric sort order. It is narrowed to Short and converted to
    ''' SortOrderValue by the sortTable call, which always redisplays.
    ''' </summary>
    Private Sub btnSort_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnDateOldestFirst.ItemClick, btnDateNewestFirst.ItemClick, btnNameAZ.ItemClick, btnNameZA.ItemClick, btnSortPriority.ItemClick, btnSortCaptureDate.ItemClick

        'sort by the order stored in the tag
        Dim iSort As Short = CShort(e.Item.Tag)
        sortTable(iSort, True)
    End Sub

    ''' <summary>
    ''' For each selected JPEG, applies a lossless transform into a temporary file, recycles the
    ''' original and moves the result into its place. It then resets the orientation tag, replaces
    ''' or regenerates the preview file, refreshes the grid cell and, if the file is open, mirrors
    ''' the change in the preview pane.
    ''' </summary>
    Private Sub btnJPEG_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnJPEGClockwise.ItemClick, btnJPEGCounterclockwise.ItemClick, btnJPEG180degrees.ItemClick, btnJPEGFlipHorizontal.ItemClick, btnJPEGFlipVertical.ItemClick, btnJPEGMatchOriginal.ItemClick
        'perform conversions of a JPEG file on disk
        Dim sCmd, sTmpPath, sPreviewTmpPath As String, IS_MATCH_ORIGINAL As Boolean = False
        Dim vValue As Atalasoft.Imaging.ImageProcessing.JpegTransformType, wValue As Atalasoft.Imaging.ImageProcessing.JpegTransformType
        Dim vRot, wRot As Short
        Dim vStr As String, wStr As String, sRotate As StringBuilder
        Dim vImg As clImage

        Try
            Dim sImages As New SortedList
            Dim ImageEnum As IDictionaryEnumerator, ImageEntry As DictionaryEntry

            Dim oRet As Integer, bContinue As Boolean

            ' The Tag string selects the transform. vRot records the preview turn: Clockwise
            ' stores 270, Counter-Clockwise 90 and 180 stores 180. Flips leave vRot unset because
            ' the preview is flipped instead of rotated.
            sCmd = CStr(e.Item.Tag)
            Select Case sCmd
                Case "Clockwise"
                    vValue = JpegTransformType.TurnCW
                    vRot = 270
                Case "Counter-Clockwise"
                    vValue = JpegTransformType.TurnCCW
                    vRot = 90
                Case "180"
                    vValue = JpegTransformType.Turn180
                    vRot = 180
                Case "Flip-Horizontal"
                    vValue = JpegTransformType.FlipH
                Case "Flip-Vertical"
                    vValue = JpegTransformType.FlipV
                Case "Match-Original"
                    vValue = JpegTransformType.None
                    IS_MATCH_ORIGINAL = True
            End Select


            ' Nothing happens, and the cursor is left alone, when the selection is empty.
            pubImages.GetSelected(sImages)
            If sImages.Count > 0 Then

                Cursor = Cursors.WaitCursor

                ImageEnum = sImages.GetEnumerator

                Do While ImageEnum.MoveNext

                    ImageEntry = CType(ImageEnum.Current, DictionaryEntry)

                    vImg = ImageEntry.Value

                    ' The extension check is case-insensitive and accepts only jpg and jpeg. Other
                    ' files get a message and are skipped, and the loop goes on.
                    If LCase(dpExt(vImg.sFullPath)) = "jpg" OrElse LCase(dpExt(vImg.sFullPath)) = "jpeg" Then
                        ' CanDoLosslessTransform is checked per file and per transform before any
                        ' file is touched.
                        If LosslessJpeg.CanDoLosslessTransform(vImg.sFullPath, vValue) Then
                            'orientation tag if in a POSSIBLY good state
                            oRet = vImg.ReadTag(dpImgTags.TAG_ORIENTATION, sRotate, "0", False)

                            ' With Match-Original a zero orientation means there is nothing to
                            ' undo, so the file is skipped without a message.
                            If IS_MATCH_ORIGINAL Then
                                If Val(sRotate.ToString) <> 0 Then
                                    ' Match-Original undoes the stored orientation by applying its
                                    ' inverse, taking a negative tag modulo 360. A tag of 90 is
                                    ' undone with TurnCCW and a tag of 270 (or -90) with TurnCW. vRot
                                    ' is set here as well, but the preview is not rotated for this
                                    ' command.
                                    Select Case (CInt(Val(sRotate.ToString)) + 360) Mod 360
                                        Case 90
                                            wValue = JpegTransformType.TurnCCW : vRot = 270
                                        Case 180
                                            wValue = JpegTransformType.Turn180 : vRot = 180
                                        Case 270
                                            wValue = JpegTransformType.TurnCW : vRot = 90
                                    End Select
                                    bContinue = True
                                Else
                                    bContinue = False
                                End If
                            Else
                                ' A normal transform on a file whose orientation tag is already
                                ' non-zero asks for confirmation first. Answering No skips only
                                ' this file.
                                If Val(sRotate.ToString) <> 0 Then
                                    oRet = XtraMessageBox.Show("The preview for the image you are transforming has already been rotated. Further transforms may appear confusing. Do you still wish to continue?", SPLicense.AppName & " Dialog", MessageBoxButtons.YesNo)
                                    If oRet = Windows.Forms.DialogResult.Yes Then
                                        ' oRet held the dialog result, which is not 0 for Yes, so
                                        ' it is reset to 0; otherwise the later oRet = 0 check
                                        ' would skip the file swap.
                                        wValue = vValue : bContinue = True : oRet = 0
                                    Else
                                        bContinue = False
                                    End If
                                Else
                                    ' On this path oRet still holds the ReadTag return value, so
                                    ' the swap further down happens only if ReadTag returned 0.
                                    wValue = vValue : bContinue = True
                                End If
                            End If

                            If bContinue Then

                                ' The temporary file is created in the original's own folder with
                                ' the same extension, so the later Move only renames within that
                                ' folder.
                                sTmpPath = dpTempFile(dpExt(vImg.sFullPath), IO.Path.GetDirectoryName(vImg.sFullPath))

                                ' The existing preview is transformed alongside the original only
                                ' when PreviewOkay passes and the preview file exists, and not for
                                ' Match-Original, whose preview is already turned. Otherwise
                                ' sPreviewTmpPath stays empty and a fresh preview is generated
                                ' after the swap.
                                If Not IS_MATCH_ORIGINAL AndAlso PreviewOkay(vImg.sFullPath, Nothing) Then
                                    If IO.File.Exists(PreviewPath(vImg.sFullPath)) Then
                                        sPreviewTmpPath = dpTempFile(dpExt(PreviewPath(vImg.sFullPath)), IO.Path.GetDirectoryName(PreviewPath(vImg.sFullPath)))
                                    Else
                                        sPreviewTmpPath = ""
                                    End If
                                Else
                                    sPreviewTmpPath = ""
                                End If

                                ' Both the original and, when chosen, the preview get the same
                                ' wValue. A failure sets oRet to -100, so the recycle and swap are
                                ' skipped and the original stays as it was.
                                Try
                                    LosslessJpeg.Transform(vImg.sFullPath, sTmpPath, wValue)
                                    If sPreviewTmpPath <> "" Then LosslessJpeg.Transform(PreviewPath(vImg.sFullPath), sPreviewTmpPath, wValue)
                                Catch ex As Exception
                                    DP.dpEx(ex, "Unable to transform " & vImg.sFullPath & " with error: " & ex.Message, True)
                                    oRet = -100
                                End Try
                                ' The original goes through fileRecycle before the temporary file
                                ' takes its name. If recycling returns non-zero, the original is
                                ' left in place and the user is told.
                                If oRet = 0 Then
                                    oRet = fileRecycle(vImg.sFullPath, False)
                                    If oRet = 0 Then
                                        IO.File.Move(sTmpPath, vImg.sFullPath)
                                        ' The old preview is deleted in every case. It is replaced
                                        ' by the transformed copy when one was made, and otherwise
                                        ' rebuilt below.
                                        IO.File.Delete(PreviewPath(vImg.sFullPath))
                                        If sPreviewTmpPath <> "" Then
                                            IO.File.Move(sPreviewTmpPath, PreviewPath(vImg.sFullPath))
                                        End If

                                        'write new orientation
                                        oRet = vImg.WriteTag(dpImgTags.TAG_ORIENTATION, 0, "", True, False)

                                        ' The orientation is set to 0 because the transform has
                                        ' already turned the pixels. Without a transformed
                                        ' preview, one is generated now; a Nothing result sets
                                        ' oRet to -105, which skips the grid and preview-pane
                                        ' update.
                                        If sPreviewTmpPath = "" Then If dpImaging.BackGeneratePreview(vImg.sFullPath, 0, False, Nothing, Nothing) Is Nothing Then oRet = -105

                                        If oRet <> 0 Then
                                        Else
                                            ' and show in the grid
                                            pubImages.SetCell(vImg.lDisplayIndex, vImg, True, False)
                                            ' The in-memory preview is changed only if this file
                                            ' is the one loaded in the preview pane. It is rotated
                                            ' by 360 minus vRot, so Clockwise (vRot 270) turns it
                                            ' by 90, Counter-Clockwise (vRot 90) by 270, and 180
                                            ' by 180.
                                            If vImg.sFullPath = resCode.fMain.sImageFileLoaded Then
                                                Try
                                                    Select Case sCmd
                                                        Case "Clockwise", "Counter-Clockwise", "180"
                                                            ' A failure here is reported, but it does not undo
                                                            ' the file change that has already finished.
                                                            comImagePreview.ApplyCommand(New Atalasoft.Imaging.ImageProcessing.Transforms.RotateCommand(360 - vRot))

                                                        Case "Flip-Vertical"
                                                            comImagePreview.Image.Flip(FlipDirection.Vertical)
                                                        Case "Flip-Horizontal"
                                                            comImagePreview.Image.Flip(FlipDirection.Horizontal)
                                                        Case "Match-Original"
                                                            XtraMessageBox.Show("To have the preview orient correctly, please re-display it.")
                                                    End Select
                                                Catch ex As Exception
                                                    DP.dpEx(ex, "Error rotating preview window for: " & vImg.sFullPath, True)
                                                End Try
                                            End If
                                        End If
                                    Else
                                        ' Shown when recycling the original fails. The file on
                                        ' disk keeps its old content.
                                        oRet = XtraMessageBox.Show("Error processing image: " & vImg.sTitle & ", original file left alone.", SPLicense.AppName & " Dialog", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    End If
                                Else
                                End If
                            End If
                        Else
                            ' Reached when the file has a JPEG extension but cannot take this
                            ' transform losslessly.
                            XtraMessageBox.Show("File: " & vImg.sTitle & " Can not be losslessly rotated.")
                        End If
                    Else
                        XtraMessageBox.Show("File: " & vImg.sTitle & " is not a JPEG image. Only JPEGs can be losslessly rotated with this command.")
                    End If
                Loop
                ' The wait cursor is reset after every selected file has been handled.
                Cursor = Cursors.Default
            End If
        Catch ex As Exception
            DP.dpEx(ex, "Error performing lossless JPEG transform.", True)
        End Try


    End Sub

    ''' <summary>
    ''' The Tag gives the number of caption lines. Values 1 to 9 set that many lines, 0 hides the
    ''' caption, and anything else leaves it as it is.
    ''' </summary>
    Private Sub btnLightTableCaption_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnLightTableCaption1.ItemClick, btnLightTableCaption2.ItemClick, btnLightTableCaption3.ItemClick, btnLightTableCaption4.ItemClick, btnLightTableCaption5.ItemClick
        'hides or shows the light table caption, depending on value
        Dim iLines As Short = CShort(e.Item.Tag)
        If iLines < 10 And iLines > 0 Then
            cLightTable.CaptionLines = iLines
        ElseIf iLines = 0 Then
            cLightTable.CaptionLines = 0
        End If
    End Sub


    ''' <summary>
    ''' The toggle is ignored while the form is initializing. When pressed it draws and shows the
    ''' histogram; when released it hides the dock.
    ''' </summary>
    Private Sub btnHistograms_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnShowHistogram.ItemClick
        If IsInitializing Then Exit Sub
        If btnShowHistogram.Down Then
            Try
                Call showHist(True, False)
            Catch ex As Exception
                DP.dpEx(ex, "Launching Drawing Histogram", True)
            End Try
        Else
            dockHistogram.Hide()
        End If

    End Sub

    ''' <summary>
    ''' Builds the histogram for the image currently in the preview pane. It needs the preview dock
    ''' to be visible and an image with a positive width.
    ''' </summary>
    Friend Sub showHist(Optional ReLoad As Boolean = True, Optional Refresh As Boolean = False)
        'displays the histogram on the form 
        Dim sHisto As String
        Try
            ' If the preview dock is hidden, the user gets a warning and the histogram is not
            ' shown.
            If dockImagePreview.Visible = False Then XtraMessageBox.Show("You must have the preview window visible to use Histograms--as they display the information for the image in the preview window.", "Histogram Warning.", MessageBoxButtons.OK, MessageBoxIcon.Information) : Exit Sub
            ' Reading Width throws when no image is loaded, so that case and a zero width both
            ' return quietly without drawing.
            Try
                'make sure it isn't confused
                If comImagePreview.Image.Width <= 0 Then Exit Sub
            Catch ex As Exception
                Exit Sub
            End Try
            ' drawHist fills cHistoViewer and returns text that is appended to the dock caption.
            ' ReLoad is passed through, and Refresh adds a forced repaint after Update.
            sHisto = drawHist(cHistoViewer, comImagePreview.Image, ReLoad)
            dockHistogram.Text = "Histogram, " & sHisto
            cHistoViewer.Update()
            If Refresh Then cHistoViewer.Refresh()
            dockHistogram.Show()
        Catch ex As Exception
            DP.dpEx(ex, "In Show Histogram", True)
        End Try
    End Sub

    ''' <summary>
    ''' This handler runs on DownChanged rather than on click, so the statistics window follows the
    ''' button state in both directions. Changes made during initialization are ignored.
    ''' </summary>
    Private Sub btnStatisticsWindow_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnStatisticsWindow.DownChanged
        If IsInitializing Then Exit Sub
        If btnStatisticsWindow.Down Then
            fStats.Show()
        Else
            fStats.Hide()
        End If

    End Sub

#End Region
#Region "Tools Menu"
    ''' <summary>
    ''' Each link item stores its URL in its Tag, and webCode opens it, so adding a link needs only
    ''' a new item with a Tag and an entry in this Handles list.
    ''' </summary>
    Private Sub btnWebURL_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnWildlifeResearchPhotography.ItemClick, _
                                                                                                                                    btnZalbeZaLLC.ItemClick, btnObviDex.ItemClick, _
                                                                                                                                    btnCardinalPhoto.ItemClick, _
                                                                                                                                    btnNikonUSATechSupportSite.ItemClick, _
                                                                                                                                    btnLexarMedia.ItemClick

        'launches a URL stored in the tag information
        webCode.webBrowseURL(CStr(e.Item.Tag))
    End Sub
#End Region
#Region "Popup Menu"
    ''' <summary>
    ''' Selects every cell, including those hidden by the current filter. Unlike the clear-selection
    ''' handler above, it does not take imgListLock.
    ''' </summary>
    Private Sub btnEditSelectAll_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnEditSelectAll.ItemClick
        'selects all cells regardless of filter
        pubImages.SelectCells(-1, 1, False)
    End Sub
    ''' <summary>
    ''' Deselects every cell without taking imgListLock.
    ''' </summary>
    Private Sub btnEditClearSelection_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnEditClearSelection.ItemClick
        'deselects all cells
        pubImages.SelectCells(-1, 0, False)
    End Sub
#End Region

End Class
End Namespace
